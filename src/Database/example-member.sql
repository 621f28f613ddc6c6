-- Example data for schema.sql: the member demo / demo, the banned member banned / banned, and two
-- affiliate banners of demo whose images are the files in src/Database/banners.
-- Load with: mysql -uroot ftpupgradekit < src/Database/example-member.sql
-- The banner addresses start with @banners, by default this checkout's banners folder; another
-- place is given with e.g.
--   (echo "SET @banners='file://$PWD/src/Database/banners';"; cat src/Database/example-member.sql) | mysql -uroot ftpupgradekit
-- Running it again replaces these rows.

SET @banners = IFNULL(@banners, 'file:///work/main/src/Database/banners');

DELETE FROM AffiliateProgrammes WHERE CustomerID IN (SELECT CustomerID FROM Members WHERE CustomerUserName IN ('demo', 'banned'));
DELETE FROM Members WHERE CustomerUserName IN ('demo', 'banned');

INSERT INTO Members (CustomerFullName, CustomerNickName, CustomerUserName, CustomerPassword, CustomerEmail,
    CustomerBanned, CustomerPermitLevel, CustomerRememberMe, CustomerEncryptionKey, ApplicationName,
    CustomerUniqueID, CustomerUpgrade, CustomerCompany, CustomerLogo, ProductDescription)
VALUES
    ('Demo Member', 'Demo', 'demo', 'demo', 'demo@example.com',
     0, 1, 0, 'demo-encryption-key', 'FTP Client 2008',
     'http://www.example.com/rebranding/demo', 'http://www.example.com/upgrade', 'Example Company', '', 'FTP client for members'),
    ('Banned Member', 'Banned', 'banned', 'banned', 'banned@example.com',
     1, 0, 0, 'banned-encryption-key', 'FTP Client 2008',
     'http://www.example.com/rebranding/banned', 'http://www.example.com/upgrade', 'Example Company', '', 'FTP client for members');

INSERT INTO AffiliateProgrammes (CustomerID, AffiliateTitle, Image, URL)
SELECT CustomerID, 'Affiliate One', CONCAT(@banners, '/affiliate1.png'), 'http://affiliate-one.example.com/' FROM Members WHERE CustomerUserName = 'demo'
UNION ALL
SELECT CustomerID, 'Affiliate Two', CONCAT(@banners, '/affiliate2.png'), 'http://affiliate-two.example.com/' FROM Members WHERE CustomerUserName = 'demo';
