-- SQL Server stand-in: the T-SQL that the ERP's SQL uses and PostgreSQL lacks.
-- isnull(a, b): the first value unless it is null.
create or replace function isnull(anycompatible, anycompatible) returns anycompatible
    language sql immutable as 'select coalesce($1, $2)';
-- + between strings joins them, null when either is null.
create operator + (leftarg = text, rightarg = text, function = textcat);
