-- The Invoice Manager database on MariaDB: the tables that frmSearch's OleDb SQL names, the three
-- stored procedures that its SQL Server path calls, each matching as that SQL does, and sample invoices.
CREATE DATABASE IF NOT EXISTS InvoiceManager;
USE InvoiceManager;

CREATE TABLE IF NOT EXISTS tabName (
  ID_NAME INT PRIMARY KEY,
  FirstName VARCHAR(50) NOT NULL,
  LastName VARCHAR(50) NOT NULL
);

CREATE TABLE IF NOT EXISTS tabInvoice (
  ID_INVOICE_NUMBER INT PRIMARY KEY,
  ID_NAME INT NOT NULL REFERENCES tabName (ID_NAME),
  INVOICE_DATE DATETIME NOT NULL
);

INSERT IGNORE INTO tabName VALUES (1, 'Ada', 'Brightwater'), (2, 'Bruno', 'Castellan'), (3, 'Celia', 'Dunmore');
INSERT IGNORE INTO tabInvoice VALUES
  (1001, 1, '2002-03-14'), (1002, 2, '2002-03-14'), (1003, 3, '2002-04-02'), (1004, 1, '2002-05-20'), (1005, 2, '2002-06-11');

CREATE OR REPLACE PROCEDURE spSearchByDate(InvoiceDate DATETIME)
  SELECT A.ID_INVOICE_NUMBER, CONCAT(B.FirstName, ' ', B.LastName) AS Name, A.INVOICE_DATE
  FROM tabInvoice A, tabName B
  WHERE A.ID_NAME = B.ID_NAME AND A.INVOICE_DATE = InvoiceDate;

CREATE OR REPLACE PROCEDURE spSearchByInvoiceNumber(ID INT)
  SELECT A.ID_INVOICE_NUMBER, CONCAT(B.FirstName, ' ', B.LastName) AS Name, A.INVOICE_DATE
  FROM tabInvoice A, tabName B
  WHERE A.ID_NAME = B.ID_NAME AND A.ID_INVOICE_NUMBER = ID;

CREATE OR REPLACE PROCEDURE spSearchByName(Name VARCHAR(100))
  SELECT A.ID_INVOICE_NUMBER, CONCAT(B.FirstName, ' ', B.LastName) AS Name, A.INVOICE_DATE
  FROM tabInvoice A, tabName B
  WHERE A.ID_NAME = B.ID_NAME AND CONCAT(B.FirstName, ' ', B.LastName) = Name;

-- The SQL Server replacement logs in as this user, who may only call the procedures.
CREATE USER IF NOT EXISTS 'invoices'@'localhost' IDENTIFIED BY 'invoices';
GRANT EXECUTE ON InvoiceManager.* TO 'invoices'@'localhost';
