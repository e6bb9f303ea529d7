-- A small sample company: two branches with their stores and accounts, items with opening stock,
-- and two saved transfer vouchers (the first in the posted period).
insert into adsetup (compname, yearstrt, yearend, postdate) values ('Sample Traders Ltd', '2026-07-01', '2027-06-30', '2026/08/31');

insert into adbranches (brancode, brandesc, iscancel) values (1, 'Main Branch', 0), (2, 'City Branch', 0), (3, 'Closed Branch', 1);
insert into icloca (brancode, locacode, locadesc) values (1, 1, 'Main Store'), (2, 1, 'City Store');
insert into glaccts (brancode, acctcode, acctdesc) values
    (1, '1101002', 'City Branch Current Account'), (1, '1301001', 'Stock in Trade'),
    (2, '1101001', 'Main Branch Current Account'), (2, '1301001', 'Stock in Trade');
insert into icitemctrl (ctrlcode, purccode) values ('01', '1301001');
insert into icunits (unitcode, unitdesc) values ('PCS', 'Pieces'), ('MTR', 'Meters'), ('TIN', 'Tins'), ('KG', 'Kilograms');
insert into icitems (itemcode, refitemcode, itemdesc, pkngunit, ctrlcode, iscancel, inactive) values
    (101, 'SB-M8', 'Steel Bolt M8', 'PCS', '01', 0, 0),
    (102, 'CW-2', 'Copper Wire 2mm', 'MTR', '01', 0, 0),
    (103, 'PW-1', 'Paint White 1L', 'TIN', '01', 0, 0),
    (104, 'OV-1', 'Old Valve', 'PCS', '01', 0, 1),
    (105, 'XX-1', 'Withdrawn Item', 'PCS', '01', 1, 0);

-- Opening stock and one purchase: branch 1 holds 200 of item 101 worth 2600 before transfers.
insert into ictran (brancode, vochtype, vochno, tranno, vochdate, locacode, itemcode, itemdesc, pkngunit, qty, rate, amount, netamnt,
    drcrtype, drcrsign, drqty, dramount, crqty, cramount, iscancel) values
    (1, 'OPN', '260700001', 1, '2026-07-01', 1, 101, 'Steel Bolt M8', 'PCS', 100, 12.5, 1250, 1250, 'D', 1, 100, 1250, 0, 0, 0),
    (1, 'OPN', '260700001', 2, '2026-07-01', 1, 102, 'Copper Wire 2mm', 'MTR', 500, 4, 2000, 2000, 'D', 1, 500, 2000, 0, 0, 0),
    (1, 'OPN', '260700001', 3, '2026-07-01', 1, 103, 'Paint White 1L', 'TIN', 50, 30, 1500, 1500, 'D', 1, 50, 1500, 0, 0, 0),
    (1, 'PUR', '260700001', 1, '2026-07-05', 1, 101, 'Steel Bolt M8', 'PCS', 100, 13.5, 1350, 1350, 'D', 1, 100, 1350, 0, 0, 0),
    (2, 'OPN', '260700001', 1, '2026-07-01', 1, 101, 'Steel Bolt M8', 'PCS', 10, 12, 120, 120, 'D', 1, 10, 120, 0, 0, 0);

-- Saved transfers from Main Branch (1) to City Branch (2).
insert into glmast (brancode, vochtype, vochno, vochdate, tobrancode, fmbrancode, corrcode, corrdesc, prtyname, glfmbranch, gltobranch,
    iscancel, cancuser, cancdttm, entruser, entrdttm) values
    (1, 'INT', '260800001', '2026-08-10', 2, 1, '1101002', 'City Branch Current Account', 'City Branch Current Account', '1101002', '1101001', 0, '', '', 'admin', '2026/08/10 10:00'),
    (2, 'INT', '260800001', '2026-08-10', 2, 1, '1101001', 'Main Branch Current Account', 'Main Branch Current Account', '1101002', '1101001', 0, '', '', 'admin', '2026/08/10 10:00'),
    (1, 'INT', '260900001', '2026-09-15', 2, 1, '1101002', 'City Branch Current Account', 'City Branch Current Account', '1101002', '1101001', 0, '', '', 'admin', '2026/09/15 11:00'),
    (2, 'INT', '260900001', '2026-09-15', 2, 1, '1101001', 'Main Branch Current Account', 'Main Branch Current Account', '1101002', '1101001', 0, '', '', 'admin', '2026/09/15 11:00');
insert into ictran (brancode, vochtype, vochno, tranno, vochdate, locacode, itemcode, itemdesc, pkngunit, qty, rate, amount, netamnt,
    drcrtype, drcrsign, drqty, dramount, crqty, cramount, iscancel) values
    (1, 'INT', '260800001', 1, '2026-08-10', 1, 101, 'Steel Bolt M8', 'PCS', 10, 13, 130, 130, 'C', -1, 0, 0, 10, 130, 0),
    (2, 'INT', '260800001', 1, '2026-08-10', 1, 101, 'Steel Bolt M8', null, 10, 13, 130, 130, 'D', 1, 10, 130, 0, 0, 0),
    (1, 'INT', '260900001', 1, '2026-09-15', 1, 102, 'Copper Wire 2mm', 'MTR', 50, 4, 200, 200, 'C', -1, 0, 0, 50, 200, 0),
    (1, 'INT', '260900001', 2, '2026-09-15', 1, 103, 'Paint White 1L', 'TIN', 5, 30, 150, 150, 'C', -1, 0, 0, 5, 150, 0),
    (2, 'INT', '260900001', 1, '2026-09-15', 1, 102, 'Copper Wire 2mm', null, 50, 4, 200, 200, 'D', 1, 50, 200, 0, 0, 0),
    (2, 'INT', '260900001', 2, '2026-09-15', 1, 103, 'Paint White 1L', null, 5, 30, 150, 150, 'D', 1, 5, 150, 0, 0, 0);
insert into gltranlink (brancode, vochtype, vochno, vochdate, tranno, dracctcode, cracctcode, dramount, cramount, drremarks, crremarks, iscancel) values
    (1, 'INT', '260800001', '2026-08-10', 1, '1101002', '1301001', 130, 130, 'Item Transferred: Steel Bolt M8 Vendor: City Branch Current Account', 'Item Transferred: Steel Bolt M8 Vendor: City Branch Current Account', 0),
    (2, 'INT', '260800001', '2026-08-10', 1, '1301001', '1101001', 130, 130, 'Item Transferred: Steel Bolt M8 Vendor: Main Branch Current Account', 'Item Transferred: Steel Bolt M8 Vendor: Main Branch Current Account', 0),
    (1, 'INT', '260900001', '2026-09-15', 1, '1101002', '1301001', 200, 200, 'Item Transferred: Copper Wire 2mm Vendor: City Branch Current Account', 'Item Transferred: Copper Wire 2mm Vendor: City Branch Current Account', 0),
    (1, 'INT', '260900001', '2026-09-15', 2, '1101002', '1301001', 150, 150, 'Item Transferred: Paint White 1L Vendor: City Branch Current Account', 'Item Transferred: Paint White 1L Vendor: City Branch Current Account', 0),
    (2, 'INT', '260900001', '2026-09-15', 1, '1301001', '1101001', 200, 200, 'Item Transferred: Copper Wire 2mm Vendor: Main Branch Current Account', 'Item Transferred: Copper Wire 2mm Vendor: Main Branch Current Account', 0),
    (2, 'INT', '260900001', '2026-09-15', 2, '1301001', '1101001', 150, 150, 'Item Transferred: Paint White 1L Vendor: Main Branch Current Account', 'Item Transferred: Paint White 1L Vendor: Main Branch Current Account', 0);
