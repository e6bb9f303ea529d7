-- Stand-in for SQL Server's dialect on PostgreSQL: just what the form's given T-SQL sends.
-- isnull(a, b): the first value unless it is NULL.
create or replace function isnull(a anycompatible, b anycompatible) returns anycompatible
    language sql immutable as 'select coalesce(a, b)';
-- text + text joins strings.
create or replace function sqlserver_concat(a text, b text) returns text
    language sql immutable as 'select a || b';
create operator + (leftarg = text, rightarg = text, function = sqlserver_concat);
