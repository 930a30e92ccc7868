-- Stand-in for SQL Server: its text + operator, so PostgreSQL takes the T-SQL the data layer sends.
create operator + (leftarg = text, rightarg = text, function = textcat);
