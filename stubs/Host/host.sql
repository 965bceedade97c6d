-- Stand-in for the Control Center host's database: the host tables that the plug-in reads, with a few
-- sample rows. plugin_operators_dashboard is not made here: the plug-in creates it on first load.
CREATE DATABASE IF NOT EXISTS operators_host;
USE operators_host;

CREATE TABLE IF NOT EXISTS scriptfolders (FolderID int NOT NULL PRIMARY KEY, ParentID int NOT NULL DEFAULT 0, Name varchar(50) NOT NULL);
CREATE TABLE IF NOT EXISTS lt_scripts (ScriptID int NOT NULL PRIMARY KEY, FolderID int NOT NULL, ScriptName varchar(100) NOT NULL, ScriptGuid varchar(36) NOT NULL);
CREATE TABLE IF NOT EXISTS scripts (ScriptID int NOT NULL PRIMARY KEY, FolderID int NOT NULL, Name varchar(100) NOT NULL, Guid varchar(36) NOT NULL);
CREATE TABLE IF NOT EXISTS computers (ComputerID int NOT NULL PRIMARY KEY, Name varchar(50) NOT NULL, OS varchar(50) NOT NULL, LastContact datetime NOT NULL);
CREATE TABLE IF NOT EXISTS pendingscripts (ID int NOT NULL AUTO_INCREMENT PRIMARY KEY, ComputerID int NOT NULL, ScriptID int NOT NULL, Parameters text NOT NULL, StartTime datetime NOT NULL);

INSERT IGNORE INTO scriptfolders VALUES (1, 0, 'Maintenance'), (2, 1, 'Disk'), (3, 0, 'Reports');
INSERT IGNORE INTO lt_scripts VALUES (101, 2, 'Disk Cleanup', 'a1f0c2d4-0000-4000-8000-000000000101'), (102, 1, 'Reboot', 'a1f0c2d4-0000-4000-8000-000000000102');
INSERT IGNORE INTO scripts VALUES (201, 3, 'Inventory Report', 'a1f0c2d4-0000-4000-8000-000000000201');
INSERT IGNORE INTO computers VALUES (1, 'FRONTDESK-01', 'Windows 10', NOW()), (2, 'ACCOUNTS-02', 'Windows 11', NOW() - INTERVAL 3 DAY), (3, 'SERVER-01', 'Windows Server 2019', NOW() - INTERVAL 10 DAY);
