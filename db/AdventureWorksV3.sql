-- The AdventureWorks sales people that the form lists, for PostgreSQL in SQL Server's place.
SET client_min_messages = warning;
DROP TABLE IF EXISTS SalesPerson;
CREATE TABLE SalesPerson (
    SalesPersonID integer PRIMARY KEY,
    FirstName varchar(50) NOT NULL,
    MiddleName varchar(50),
    LastName varchar(50) NOT NULL,
    Title varchar(50),
    HireDate date NOT NULL,
    Bonus numeric(19,4) NOT NULL,
    SalesQuota numeric(19,4),
    SalesYTD numeric(19,4) NOT NULL,
    SalesLastYear numeric(19,4) NOT NULL
);
INSERT INTO SalesPerson VALUES
    (1011, 'Stephen', 'Y', 'Jiang', 'North American Sales Manager', current_date - interval '8 years', 0, NULL, 677558.4653, 0),
    (1012, 'Michael', 'G', 'Blythe', 'Sales Representative', current_date - interval '7 years', 4100, 300000, 4557045.0459, 1750406.4785),
    (1013, 'Linda', 'C', 'Mitchell', 'Sales Representative', current_date - interval '6 years', 2000, 250000, 5200475.2313, 1439156.0291),
    (1014, 'Jillian', NULL, 'Carson', 'Sales Representative', current_date - interval '4 years', 2500, 250000, 3857163.6332, 1997186.2037),
    (1015, 'Garrett', 'R', 'Vargas', 'Sales Representative', current_date - interval '3 years', 500, 250000, 1764938.9859, 1620276.8966),
    (1016, 'Tsvi', 'Michael', 'Reiter', 'Sales Representative', current_date - interval '2 years', 6700, 300000, 2811012.7151, 1849640.9418),
    (1017, 'Amy', 'E', 'Alberts', 'European Sales Manager', current_date - interval '6 months', 0, NULL, 519905.9320, 0);
