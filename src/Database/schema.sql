-- The database of the login window and the affiliate panel, for MariaDB/MySQL.
-- Load with: mysql -uroot < src/Database/schema.sql
-- The user matches the ConnectionString setting (My Project/Settings.settings, App.config).

CREATE DATABASE IF NOT EXISTS ftpupgradekit CHARACTER SET utf8mb4;

CREATE USER IF NOT EXISTS 'ftpclient'@'localhost' IDENTIFIED BY 'ftpclient';
CREATE USER IF NOT EXISTS 'ftpclient'@'127.0.0.1' IDENTIFIED BY 'ftpclient';
GRANT SELECT, INSERT ON ftpupgradekit.* TO 'ftpclient'@'localhost';
GRANT SELECT, INSERT ON ftpupgradekit.* TO 'ftpclient'@'127.0.0.1';

USE ftpupgradekit;

-- Read by the login in this column order. The three flags are read with Convert.ToByte, so they
-- are TINYINT UNSIGNED (a TINYINT(1) would come back as a Boolean); CustomerBanned = 1 is banned.
CREATE TABLE IF NOT EXISTS Members (
    CustomerID            INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    CustomerFullName      VARCHAR(100) NOT NULL DEFAULT '',
    CustomerNickName      VARCHAR(50)  NOT NULL DEFAULT '',
    CustomerUserName      VARCHAR(50)  NOT NULL UNIQUE,
    CustomerPassword      VARCHAR(50)  NOT NULL,
    CustomerEmail         VARCHAR(100) NOT NULL DEFAULT '',
    CustomerBanned        TINYINT UNSIGNED NOT NULL DEFAULT 0,
    CustomerPermitLevel   TINYINT UNSIGNED NOT NULL DEFAULT 0,
    CustomerRememberMe    TINYINT UNSIGNED NOT NULL DEFAULT 0,
    CustomerEncryptionKey VARCHAR(100) NOT NULL DEFAULT '',
    ApplicationName       VARCHAR(100) NOT NULL DEFAULT '',
    CustomerUniqueID      VARCHAR(255) NOT NULL DEFAULT '',
    CustomerUpgrade       VARCHAR(255) NOT NULL DEFAULT '',
    CustomerCompany       VARCHAR(100) NOT NULL DEFAULT '',
    CustomerLogo          VARCHAR(255) NOT NULL DEFAULT '',
    ProductDescription    VARCHAR(255) NOT NULL DEFAULT ''
);

-- One row per member login; LoggedTime is written as "yyyy-MM-dd HH:mm:ss" whatever the culture.
CREATE TABLE IF NOT EXISTS LogginTracking (
    LogginTrackingID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    NickName         VARCHAR(50) NOT NULL DEFAULT '',
    IPAddress        VARCHAR(45) NOT NULL DEFAULT '',
    LoggedTime       DATETIME NOT NULL
);

-- The affiliate banners of a member. Image is the address the banner is downloaded from
-- (http:// or file://; ".swf" goes to the Flash holder), URL the page a click opens.
CREATE TABLE IF NOT EXISTS AffiliateProgrammes (
    AffiliateID    INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    CustomerID     INT NOT NULL,
    AffiliateTitle VARCHAR(100) NOT NULL DEFAULT '',
    Image          VARCHAR(255) NOT NULL DEFAULT '',
    URL            VARCHAR(255) NOT NULL DEFAULT '',
    INDEX (CustomerID)
);
