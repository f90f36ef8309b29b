-- Zaldarix database: tables, stored procedures and seed data.
-- modCommon.ExecuteSqlScriptUpdate runs this script on a connection to the server's "mysql"
-- schema when the database that frmDBSetting names does not exist yet.

CREATE DATABASE IF NOT EXISTS sagegdt;
USE sagegdt;

CREATE TABLE users (
  rowId INT AUTO_INCREMENT PRIMARY KEY,
  userName VARCHAR(50) NOT NULL,
  userPwd VARCHAR(255) NOT NULL,
  statusId INT NOT NULL DEFAULT 1,
  lastLoginDT DATETIME NULL,
  createdBy INT NOT NULL DEFAULT 0,
  createdDT DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  updatedBy INT NOT NULL DEFAULT 0,
  updatedDT DATETIME NULL
);

CREATE TABLE app_config (
  appKey VARCHAR(50) PRIMARY KEY,
  appValue VARCHAR(255) NULL,
  updatedBy INT NOT NULL DEFAULT 0,
  updatedDT DATETIME NULL
);

-- The tax codes valid on each side (P purchase, S supply).
CREATE TABLE tax_codes (
  taxCode VARCHAR(20) NOT NULL,
  side CHAR(1) NOT NULL,
  PRIMARY KEY (taxCode, side)
);

-- The sections of the return compared with the GAF lines: sortNo is the section number (5a = 1,
-- 5b = 2, 6a = 3, 6b = 4, the payable/claimable labels 5 and 6), side the lines it sums and
-- amountKind whether it sums their value (V) or their GST amount (G).
CREATE TABLE sections (
  sortNo INT PRIMARY KEY,
  section VARCHAR(200) NOT NULL,
  side CHAR(1) NULL,
  amountKind CHAR(1) NULL
);

CREATE TABLE section_tax_codes (
  sortNo INT NOT NULL,
  taxCode VARCHAR(20) NOT NULL,
  PRIMARY KEY (sortNo, taxCode)
);

CREATE TABLE batch_companies (
  rowId INT AUTO_INCREMENT PRIMARY KEY,
  compName VARCHAR(255) NULL,
  compBRN VARCHAR(100) NULL,
  compGstNo VARCHAR(100) NULL,
  createdBy INT NOT NULL DEFAULT 0,
  createdDT DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

CREATE TABLE batch_software (
  rowId INT AUTO_INCREMENT PRIMARY KEY,
  verSw VARCHAR(255) NULL,
  createdBy INT NOT NULL DEFAULT 0,
  createdDT DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

CREATE TABLE batch_files (
  rowId INT AUTO_INCREMENT PRIMARY KEY,
  fileName VARCHAR(255) NULL,
  fileVer DECIMAL(4,1) NULL,
  batchCompId INT NULL,
  batchSwId INT NULL,
  errCount INT NOT NULL DEFAULT 0,
  importedBy INT NOT NULL DEFAULT 0,
  importDT DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

CREATE TABLE batch_file_errors (
  rowId INT AUTO_INCREMENT PRIMARY KEY,
  batchFileId INT NOT NULL,
  lineNo INT NOT NULL DEFAULT 0,
  errDesc TEXT NULL,
  errLine TEXT NULL,
  refNo VARCHAR(255) NULL,
  recordId VARCHAR(10) NULL,
  KEY (batchFileId)
);

CREATE TABLE gaf_company (
  rowId INT AUTO_INCREMENT PRIMARY KEY,
  batchFileId INT NOT NULL,
  batchCompId INT NULL,
  batchSwId INT NULL,
  recordId VARCHAR(10) NULL,
  prdStart VARCHAR(10) NULL,
  prdEnd VARCHAR(10) NULL,
  gafCreateDate VARCHAR(10) NULL,
  gafVer VARCHAR(50) NULL,
  createdBy INT NOT NULL DEFAULT 0,
  KEY (batchFileId)
);

CREATE TABLE gaf_purchase (
  rowId INT AUTO_INCREMENT PRIMARY KEY,
  batchFileId INT NOT NULL,
  recordId VARCHAR(10) NULL,
  suppName VARCHAR(255) NULL,
  suppBrn VARCHAR(100) NULL,
  suppGstNo VARCHAR(100) NULL,
  invDate VARCHAR(10) NULL,
  postDate VARCHAR(10) NULL,
  invNo VARCHAR(100) NULL,
  impDeclarNo VARCHAR(100) NULL,
  lineNo VARCHAR(50) NULL,
  prodDesc TEXT NULL,
  purchaseValueMyr DECIMAL(18,2) NOT NULL DEFAULT 0,
  purchaseGstAmt DECIMAL(18,2) NOT NULL DEFAULT 0,
  taxCode VARCHAR(20) NULL,
  foreignCurrCode VARCHAR(10) NULL,
  foreignCurrPurchaseValue DECIMAL(18,2) NOT NULL DEFAULT 0,
  foreignCurrPurchaseGstAmt DECIMAL(18,2) NOT NULL DEFAULT 0,
  createdBy INT NOT NULL DEFAULT 0,
  KEY (batchFileId)
);

CREATE TABLE gaf_supply (
  rowId INT AUTO_INCREMENT PRIMARY KEY,
  batchFileId INT NOT NULL,
  recordId VARCHAR(10) NULL,
  custName VARCHAR(255) NULL,
  custBrn VARCHAR(100) NULL,
  custGstNo VARCHAR(100) NULL,
  invDate VARCHAR(10) NULL,
  invNo VARCHAR(100) NULL,
  expDeclarNo VARCHAR(100) NULL,
  lineNo VARCHAR(50) NULL,
  prodDesc TEXT NULL,
  supplyValueMyr DECIMAL(18,2) NOT NULL DEFAULT 0,
  supplyGstAmt DECIMAL(18,2) NOT NULL DEFAULT 0,
  taxCode VARCHAR(20) NULL,
  countryName VARCHAR(100) NULL,
  foreignCurrCode VARCHAR(10) NULL,
  foreignCurrSupplyValue DECIMAL(18,2) NOT NULL DEFAULT 0,
  foreignCurrSupplyGstAmt DECIMAL(18,2) NOT NULL DEFAULT 0,
  createdBy INT NOT NULL DEFAULT 0,
  KEY (batchFileId)
);

CREATE TABLE gaf_ledger (
  rowId INT AUTO_INCREMENT PRIMARY KEY,
  batchFileId INT NOT NULL,
  recordId VARCHAR(10) NULL,
  trxnDate VARCHAR(10) NULL,
  acctId VARCHAR(100) NULL,
  acctType VARCHAR(100) NULL,
  acctName VARCHAR(255) NULL,
  trxnDesc TEXT NULL,
  entityName VARCHAR(255) NULL,
  trxnId VARCHAR(100) NULL,
  sourceDocId VARCHAR(100) NULL,
  sourceType VARCHAR(100) NULL,
  debitAmt DECIMAL(18,2) NOT NULL DEFAULT 0,
  creditAmt DECIMAL(18,2) NOT NULL DEFAULT 0,
  runningBal DECIMAL(18,2) NOT NULL DEFAULT 0,
  createdBy INT NOT NULL DEFAULT 0,
  KEY (batchFileId)
);

CREATE TABLE gaf_footer (
  rowId INT AUTO_INCREMENT PRIMARY KEY,
  batchFileId INT NOT NULL,
  recordId VARCHAR(10) NULL,
  purchaseCount INT NOT NULL DEFAULT 0,
  sumPurchaseAmt DECIMAL(18,2) NOT NULL DEFAULT 0,
  sumPurchaseGstAmt DECIMAL(18,2) NOT NULL DEFAULT 0,
  supplyCount INT NOT NULL DEFAULT 0,
  sumSupplyAmt DECIMAL(18,2) NOT NULL DEFAULT 0,
  sumSupplyGstAmt DECIMAL(18,2) NOT NULL DEFAULT 0,
  ledgerCount INT NOT NULL DEFAULT 0,
  sumDebitAmt DECIMAL(18,2) NOT NULL DEFAULT 0,
  sumCreditAmt DECIMAL(18,2) NOT NULL DEFAULT 0,
  sumClosingBal DECIMAL(18,2) NOT NULL DEFAULT 0,
  createdBy INT NOT NULL DEFAULT 0,
  KEY (batchFileId)
);

CREATE TABLE tap_returns (
  rowId INT AUTO_INCREMENT PRIMARY KEY,
  batchFileId INT NOT NULL,
  fileName VARCHAR(255) NULL,
  c1 DECIMAL(18,2), c2 DECIMAL(18,2), c3 DECIMAL(18,2), c4 DECIMAL(18,2), b5 INT,
  c6 DECIMAL(18,2), c7 DECIMAL(18,2), c8 DECIMAL(18,2), c9 DECIMAL(18,2), c10 DECIMAL(18,2),
  c11 DECIMAL(18,2), c12 DECIMAL(18,2), c13 DECIMAL(18,2), c14 DECIMAL(18,2),
  i15 INT, c16 DECIMAL(18,2), i17 INT, c18 DECIMAL(18,2), i19 INT, c20 DECIMAL(18,2),
  i21 INT, c22 DECIMAL(18,2), i23 INT, c24 DECIMAL(18,2), c25 DECIMAL(18,2),
  createdBy INT NOT NULL DEFAULT 0,
  KEY (batchFileId)
);

-- Purchase and supply lines side by side, for the comparison with the return.
CREATE VIEW gaf_lines AS
  SELECT batchFileId, 'P' AS side, taxCode, purchaseValueMyr AS val, purchaseGstAmt AS gst FROM gaf_purchase
  UNION ALL
  SELECT batchFileId, 'S', taxCode, supplyValueMyr, supplyGstAmt FROM gaf_supply;

-- Seed data: the default user admin / sage (password as zaldarixCrypt.Encrypt gives it).
INSERT INTO users (userName, userPwd, statusId) VALUES ('admin', 'yqqzhyBIxO1mhC5f0j0cFQ==', 1);
INSERT INTO app_config (appKey, appValue) VALUES ('must-have-tap', '1');

INSERT INTO tax_codes (taxCode, side) VALUES
  ('SR', 'S'), ('DS', 'S'), ('ZRL', 'S'), ('ZRE', 'S'), ('ES', 'S'), ('ES43', 'S'), ('RS', 'S'), ('OS', 'S'), ('AJS', 'S'),
  ('TX', 'P'), ('IM', 'P'), ('TX-E43', 'P'), ('TX-RE', 'P'), ('IS', 'P'), ('AJP', 'P'),
  ('BL', 'P'), ('NR', 'P'), ('ZP', 'P'), ('EP', 'P'), ('OP', 'P'), ('GP', 'P');

INSERT INTO sections (sortNo, section, side, amountKind) VALUES
  (1, '5a). Total Value of Standard Rated Supply', 'S', 'V'),
  (2, '5b). Total Output Tax (Inclusive Of Tax Value On Bad Debt Recovered & Other Adjustments)', 'S', 'G'),
  (3, '6a). Total Value of Standard Rated Acquisition', 'P', 'V'),
  (4, '6b). Total Input Tax (Inclusive Of Tax Value On Bad Debt Relief & Other Adjustments)', 'P', 'G'),
  (5, 'GST Amount Payable (5b - 6b or Output Tax - Input Tax)', NULL, NULL),
  (6, 'GST Amount Claimable (6b - 5b or Input Tax - Output Tax)', NULL, NULL),
  (10, '10). Total Value of Zero-Rated Supplies', 'S', 'V'),
  (11, '11). Total Value of Export Supplies', 'S', 'V'),
  (12, '12). Total Value of Exempt Supplies', 'S', 'V'),
  (13, '13). Total Value of Supplies Granted GST Relief', 'S', 'V'),
  (14, '14). Total Value of Goods Imported Under Approved Trader Scheme', 'P', 'V'),
  (15, '15). Total Value of Other Supplies', 'S', 'V'),
  (16, '16). Total Value of Capital Goods Acquired', 'P', 'V'),
  (17, '17). Total Value of Bad Debt Relief Inclusive Tax', 'P', 'V'),
  (18, '18). Total Value of Bad Debt Recovered Inclusive Tax', 'S', 'V');

INSERT INTO section_tax_codes (sortNo, taxCode) VALUES
  (1, 'SR'), (1, 'DS'), (2, 'SR'), (2, 'DS'), (2, 'AJS'),
  (3, 'TX'), (3, 'IM'), (3, 'TX-E43'), (3, 'TX-RE'),
  (4, 'TX'), (4, 'IM'), (4, 'TX-E43'), (4, 'TX-RE'), (4, 'AJP'),
  (10, 'ZRL'), (11, 'ZRE'), (12, 'ES'), (12, 'ES43'), (13, 'RS'), (14, 'IS'), (15, 'OS'),
  (17, 'AJP'), (18, 'AJS');

DELIMITER $$

-- ---------------------------------------------------------------- users and settings

CREATE PROCEDURE LoginUser(IN aUserName VARCHAR(50), IN aUserPwd VARCHAR(255))
BEGIN
  DECLARE vId INT DEFAULT 0;
  SELECT rowId INTO vId FROM users WHERE userName = aUserName AND userPwd = aUserPwd AND statusId = 1 LIMIT 1;
  IF vId > 0 THEN
    UPDATE users SET lastLoginDT = NOW() WHERE rowId = vId;
    SELECT rowId, lastLoginDT FROM users WHERE rowId = vId;
  ELSE
    SELECT rowId, lastLoginDT FROM users WHERE 1 = 0;
  END IF;
END$$

CREATE PROCEDURE GetUsers(IN aDoWhat INT, IN aRowId INT, IN aUserName VARCHAR(50))
BEGIN
  IF aDoWhat = 2 THEN
    SELECT u.userName, u.lastLoginDT, c.userName AS createdByName, m.userName AS updatedByName
      FROM users u LEFT JOIN users c ON c.rowId = u.createdBy LEFT JOIN users m ON m.rowId = u.updatedBy
     WHERE u.rowId = aRowId AND u.statusId = 1;
  ELSE
    SELECT rowId, userName, lastLoginDT FROM users
     WHERE statusId = 1 AND userName LIKE CONCAT('%', IFNULL(aUserName, ''), '%')
     ORDER BY userName;
  END IF;
END$$

CREATE PROCEDURE UserInsertUpdate(IN aRowId INT, IN aUserName VARCHAR(50), IN aUserPwd VARCHAR(255),
                                  IN aOldPwd VARCHAR(255), IN aStatusId INT, IN aUpdatedBy INT)
BEGIN
  IF aRowId = 0 THEN
    IF EXISTS (SELECT 1 FROM users WHERE userName = aUserName AND statusId = 1) THEN
      SELECT 'The user name is already taken.';
    ELSE
      INSERT INTO users (userName, userPwd, statusId, createdBy, updatedBy, updatedDT)
      VALUES (aUserName, aUserPwd, aStatusId, aUpdatedBy, aUpdatedBy, NOW());
      SELECT LAST_INSERT_ID();
    END IF;
  ELSEIF EXISTS (SELECT 1 FROM users WHERE rowId = aRowId AND userPwd = aOldPwd) THEN
    UPDATE users SET userPwd = aUserPwd, statusId = aStatusId, updatedBy = aUpdatedBy, updatedDT = NOW() WHERE rowId = aRowId;
    SELECT aRowId;
  ELSE
    SELECT 'The old password does not match.';
  END IF;
END$$

CREATE PROCEDURE UserDelete(IN aUserId INT, IN aUpdatedBy INT)
BEGIN
  UPDATE users SET statusId = 0, updatedBy = aUpdatedBy, updatedDT = NOW() WHERE rowId = aUserId;
  SELECT aUserId;
END$$

CREATE PROCEDURE GetAppConfig(IN aDoWhat INT, IN aAppKey VARCHAR(50))
BEGIN
  SELECT appValue, appKey FROM app_config WHERE aDoWhat <> 2 OR appKey = aAppKey;
END$$

CREATE PROCEDURE AppConfigInsertUpdate(IN aAppKey VARCHAR(50), IN aAppValue VARCHAR(255), IN aUserId INT)
BEGIN
  INSERT INTO app_config (appKey, appValue, updatedBy, updatedDT) VALUES (aAppKey, aAppValue, aUserId, NOW())
    ON DUPLICATE KEY UPDATE appValue = aAppValue, updatedBy = aUserId, updatedDT = NOW();
  SELECT aAppKey;
END$$

-- ---------------------------------------------------------------- import

CREATE PROCEDURE BatchFileInsertUpdate(IN aRowId INT, IN aDoWhat INT, IN aFileName VARCHAR(255), IN aFileVer DECIMAL(4,1),
                                       IN aUserId INT, IN aBatchCompId INT, IN aBatchSwId INT, IN aErrCount INT)
BEGIN
  IF aDoWhat = 1 THEN
    INSERT INTO batch_files (fileName, fileVer, importedBy, importDT, errCount) VALUES (aFileName, aFileVer, aUserId, NOW(), 0);
    SELECT LAST_INSERT_ID();
  ELSEIF aDoWhat = 2 THEN
    UPDATE batch_files SET batchCompId = aBatchCompId, batchSwId = aBatchSwId WHERE rowId = aRowId;
    SELECT aRowId;
  ELSEIF aDoWhat = 3 THEN
    UPDATE batch_files SET errCount = aErrCount WHERE rowId = aRowId;
    SELECT aRowId;
  ELSEIF aDoWhat = 4 THEN
    UPDATE batch_files SET errCount = errCount + aErrCount WHERE rowId = aRowId;
    SELECT aRowId;
  ELSE
    SELECT 'Unknown batch file action.';
  END IF;
END$$

CREATE PROCEDURE BatchCompanyInsertUpdate(IN aCompName VARCHAR(255), IN aCompBRN VARCHAR(100), IN aCompGstNo VARCHAR(100), IN aUserId INT)
BEGIN
  DECLARE vId INT DEFAULT 0;
  SELECT rowId INTO vId FROM batch_companies
   WHERE compName = aCompName AND compBRN = aCompBRN AND compGstNo = aCompGstNo LIMIT 1;
  IF vId = 0 THEN
    INSERT INTO batch_companies (compName, compBRN, compGstNo, createdBy) VALUES (aCompName, aCompBRN, aCompGstNo, aUserId);
    SET vId = LAST_INSERT_ID();
  END IF;
  SELECT vId;
END$$

CREATE PROCEDURE BatchSoftwareInsertUpdate(IN aVerSw VARCHAR(255), IN aUserId INT)
BEGIN
  DECLARE vId INT DEFAULT 0;
  SELECT rowId INTO vId FROM batch_software WHERE verSw = aVerSw LIMIT 1;
  IF vId = 0 THEN
    INSERT INTO batch_software (verSw, createdBy) VALUES (aVerSw, aUserId);
    SET vId = LAST_INSERT_ID();
  END IF;
  SELECT vId;
END$$

CREATE PROCEDURE GCompanyInsert(IN aBatchFileId INT, IN aBatchCompId INT, IN aBatchSwId INT, IN aRecordId VARCHAR(10),
                                IN aPrdStart VARCHAR(10), IN aPrdEnd VARCHAR(10), IN aGafCreateDate VARCHAR(10),
                                IN aGafVer VARCHAR(50), IN aUserId INT)
BEGIN
  INSERT INTO gaf_company (batchFileId, batchCompId, batchSwId, recordId, prdStart, prdEnd, gafCreateDate, gafVer, createdBy)
  VALUES (aBatchFileId, aBatchCompId, aBatchSwId, aRecordId, aPrdStart, aPrdEnd, aGafCreateDate, aGafVer, aUserId);
  SELECT LAST_INSERT_ID();
END$$

CREATE PROCEDURE G1PurchaseInsert(IN aBatchFileId INT, IN aRecordId VARCHAR(10), IN aSuppName VARCHAR(255), IN aSuppBrn VARCHAR(100),
                                  IN aInvDate VARCHAR(10), IN aInvNo VARCHAR(100), IN aImpDeclarNo VARCHAR(100), IN aLineNo VARCHAR(50),
                                  IN aProdDesc TEXT, IN aPurchaseValueMyr DECIMAL(18,2), IN aPurchaseGstAmt DECIMAL(18,2), IN aTaxCode VARCHAR(20),
                                  IN aForeignCurrCode VARCHAR(10), IN aForeignCurrPurchaseValue DECIMAL(18,2),
                                  IN aForeignCurrPurchaseGstAmt DECIMAL(18,2), IN aUserId INT)
BEGIN
  CALL G2PurchaseInsert(aBatchFileId, aRecordId, aSuppName, aSuppBrn, NULL, aInvDate, NULL, aInvNo, aImpDeclarNo, aLineNo,
                        aProdDesc, aPurchaseValueMyr, aPurchaseGstAmt, aTaxCode, aForeignCurrCode, aForeignCurrPurchaseValue,
                        aForeignCurrPurchaseGstAmt, aUserId);
END$$

CREATE PROCEDURE G2PurchaseInsert(IN aBatchFileId INT, IN aRecordId VARCHAR(10), IN aSuppName VARCHAR(255), IN aSuppBrn VARCHAR(100),
                                  IN aSuppGstNo VARCHAR(100), IN aInvDate VARCHAR(10), IN aPostDate VARCHAR(10), IN aInvNo VARCHAR(100),
                                  IN aImpDeclarNo VARCHAR(100), IN aLineNo VARCHAR(50), IN aProdDesc TEXT,
                                  IN aPurchaseValueMyr DECIMAL(18,2), IN aPurchaseGstAmt DECIMAL(18,2), IN aTaxCode VARCHAR(20),
                                  IN aForeignCurrCode VARCHAR(10), IN aForeignCurrPurchaseValue DECIMAL(18,2),
                                  IN aForeignCurrPurchaseGstAmt DECIMAL(18,2), IN aUserId INT)
BEGIN
  INSERT INTO gaf_purchase (batchFileId, recordId, suppName, suppBrn, suppGstNo, invDate, postDate, invNo, impDeclarNo, lineNo,
                            prodDesc, purchaseValueMyr, purchaseGstAmt, taxCode, foreignCurrCode, foreignCurrPurchaseValue,
                            foreignCurrPurchaseGstAmt, createdBy)
  VALUES (aBatchFileId, aRecordId, aSuppName, aSuppBrn, aSuppGstNo, aInvDate, aPostDate, aInvNo, aImpDeclarNo, aLineNo,
          aProdDesc, aPurchaseValueMyr, aPurchaseGstAmt, aTaxCode, aForeignCurrCode, aForeignCurrPurchaseValue,
          aForeignCurrPurchaseGstAmt, aUserId);
  SELECT LAST_INSERT_ID();
END$$

CREATE PROCEDURE G1SupplyInsert(IN aBatchFileId INT, IN aRecordId VARCHAR(10), IN aCustName VARCHAR(255), IN aCustBrn VARCHAR(100),
                                IN aInvDate VARCHAR(10), IN aInvNo VARCHAR(100), IN aLineNo VARCHAR(50), IN aProdDesc TEXT,
                                IN aSupplyValueMyr DECIMAL(18,2), IN aSupplyGstAmt DECIMAL(18,2), IN aTaxCode VARCHAR(20),
                                IN aCountryName VARCHAR(100), IN aForeignCurrCode VARCHAR(10), IN aForeignCurrSupplyValue DECIMAL(18,2),
                                IN aForeignCurrSupplyGstAmt DECIMAL(18,2), IN aUserId INT)
BEGIN
  CALL G2SupplyInsert(aBatchFileId, aRecordId, aCustName, aCustBrn, NULL, aInvDate, aInvNo, NULL, aLineNo, aProdDesc,
                      aSupplyValueMyr, aSupplyGstAmt, aTaxCode, aCountryName, aForeignCurrCode, aForeignCurrSupplyValue,
                      aForeignCurrSupplyGstAmt, aUserId);
END$$

CREATE PROCEDURE G2SupplyInsert(IN aBatchFileId INT, IN aRecordId VARCHAR(10), IN aCustName VARCHAR(255), IN aCustBrn VARCHAR(100),
                                IN aCustGstNo VARCHAR(100), IN aInvDate VARCHAR(10), IN aInvNo VARCHAR(100), IN aExpDeclarNo VARCHAR(100),
                                IN aLineNo VARCHAR(50), IN aProdDesc TEXT, IN aSupplyValueMyr DECIMAL(18,2), IN aSupplyGstAmt DECIMAL(18,2),
                                IN aTaxCode VARCHAR(20), IN aCountryName VARCHAR(100), IN aForeignCurrCode VARCHAR(10),
                                IN aForeignCurrSupplyValue DECIMAL(18,2), IN aForeignCurrSupplyGstAmt DECIMAL(18,2), IN aUserId INT)
BEGIN
  INSERT INTO gaf_supply (batchFileId, recordId, custName, custBrn, custGstNo, invDate, invNo, expDeclarNo, lineNo, prodDesc,
                          supplyValueMyr, supplyGstAmt, taxCode, countryName, foreignCurrCode, foreignCurrSupplyValue,
                          foreignCurrSupplyGstAmt, createdBy)
  VALUES (aBatchFileId, aRecordId, aCustName, aCustBrn, aCustGstNo, aInvDate, aInvNo, aExpDeclarNo, aLineNo, aProdDesc,
          aSupplyValueMyr, aSupplyGstAmt, aTaxCode, aCountryName, aForeignCurrCode, aForeignCurrSupplyValue,
          aForeignCurrSupplyGstAmt, aUserId);
  SELECT LAST_INSERT_ID();
END$$

CREATE PROCEDURE G1LedgerInsert(IN aBatchFileId INT, IN aRecordId VARCHAR(10), IN aTrxnDate VARCHAR(10), IN aAcctId VARCHAR(100),
                                IN aAcctName VARCHAR(255), IN aTrxnDesc TEXT, IN aEntityName VARCHAR(255), IN aTrxnId VARCHAR(100),
                                IN aSourceDocId VARCHAR(100), IN aSourceType VARCHAR(100), IN aDebitAmt DECIMAL(18,2),
                                IN aCreditAmt DECIMAL(18,2), IN aRunningBal DECIMAL(18,2), IN aUserId INT)
BEGIN
  CALL G2LedgerInsert(aBatchFileId, aRecordId, aTrxnDate, aAcctId, NULL, aAcctName, aTrxnDesc, aEntityName, aTrxnId,
                      aSourceDocId, aSourceType, aDebitAmt, aCreditAmt, aRunningBal, aUserId);
END$$

CREATE PROCEDURE G2LedgerInsert(IN aBatchFileId INT, IN aRecordId VARCHAR(10), IN aTrxnDate VARCHAR(10), IN aAcctId VARCHAR(100),
                                IN aAcctType VARCHAR(100), IN aAcctName VARCHAR(255), IN aTrxnDesc TEXT, IN aEntityName VARCHAR(255),
                                IN aTrxnId VARCHAR(100), IN aSourceDocId VARCHAR(100), IN aSourceType VARCHAR(100),
                                IN aDebitAmt DECIMAL(18,2), IN aCreditAmt DECIMAL(18,2), IN aRunningBal DECIMAL(18,2), IN aUserId INT)
BEGIN
  INSERT INTO gaf_ledger (batchFileId, recordId, trxnDate, acctId, acctType, acctName, trxnDesc, entityName, trxnId,
                          sourceDocId, sourceType, debitAmt, creditAmt, runningBal, createdBy)
  VALUES (aBatchFileId, aRecordId, aTrxnDate, aAcctId, aAcctType, aAcctName, aTrxnDesc, aEntityName, aTrxnId,
          aSourceDocId, aSourceType, aDebitAmt, aCreditAmt, aRunningBal, aUserId);
  SELECT LAST_INSERT_ID();
END$$

CREATE PROCEDURE GFooterInsert(IN aBatchFileId INT, IN aRecordId VARCHAR(10), IN aPurchaseCount INT, IN aSumPurchaseAmt DECIMAL(18,2),
                               IN aSumPurchaseGstAmt DECIMAL(18,2), IN aSupplyCount INT, IN aSumSupplyAmt DECIMAL(18,2),
                               IN aSumSupplyGstAmt DECIMAL(18,2), IN aLedgerCount INT, IN aSumDebitAmt DECIMAL(18,2),
                               IN aSumCreditAmt DECIMAL(18,2), IN aSumClosingBal DECIMAL(18,2), IN aUserId INT)
BEGIN
  INSERT INTO gaf_footer (batchFileId, recordId, purchaseCount, sumPurchaseAmt, sumPurchaseGstAmt, supplyCount, sumSupplyAmt,
                          sumSupplyGstAmt, ledgerCount, sumDebitAmt, sumCreditAmt, sumClosingBal, createdBy)
  VALUES (aBatchFileId, aRecordId, aPurchaseCount, aSumPurchaseAmt, aSumPurchaseGstAmt, aSupplyCount, aSumSupplyAmt,
          aSumSupplyGstAmt, aLedgerCount, aSumDebitAmt, aSumCreditAmt, aSumClosingBal, aUserId);
  SELECT LAST_INSERT_ID();
END$$

CREATE PROCEDURE TapReturnInsert(IN aBatchFileId INT, IN aFileName VARCHAR(255),
                                 IN aC1 DECIMAL(18,2), IN aC2 DECIMAL(18,2), IN aC3 DECIMAL(18,2), IN aC4 DECIMAL(18,2), IN aB5 INT,
                                 IN aC6 DECIMAL(18,2), IN aC7 DECIMAL(18,2), IN aC8 DECIMAL(18,2), IN aC9 DECIMAL(18,2),
                                 IN aC10 DECIMAL(18,2), IN aC11 DECIMAL(18,2), IN aC12 DECIMAL(18,2), IN aC13 DECIMAL(18,2),
                                 IN aC14 DECIMAL(18,2), IN aI15 INT, IN aC16 DECIMAL(18,2), IN aI17 INT, IN aC18 DECIMAL(18,2),
                                 IN aI19 INT, IN aC20 DECIMAL(18,2), IN aI21 INT, IN aC22 DECIMAL(18,2), IN aI23 INT,
                                 IN aC24 DECIMAL(18,2), IN aC25 DECIMAL(18,2), IN aUserId INT)
BEGIN
  INSERT INTO tap_returns (batchFileId, fileName, c1, c2, c3, c4, b5, c6, c7, c8, c9, c10, c11, c12, c13, c14,
                           i15, c16, i17, c18, i19, c20, i21, c22, i23, c24, c25, createdBy)
  VALUES (aBatchFileId, aFileName, aC1, aC2, aC3, aC4, aB5, aC6, aC7, aC8, aC9, aC10, aC11, aC12, aC13, aC14,
          aI15, aC16, aI17, aC18, aI19, aC20, aI21, aC22, aI23, aC24, aC25, aUserId);
  SELECT LAST_INSERT_ID();
END$$

CREATE PROCEDURE BatchFileErrorInsert(IN aBatchFileId INT, IN aLineNo INT, IN aErrDesc TEXT, IN aErrLine TEXT,
                                      IN aRefNo VARCHAR(255), IN aRecordId VARCHAR(10))
BEGIN
  INSERT INTO batch_file_errors (batchFileId, lineNo, errDesc, errLine, refNo, recordId)
  VALUES (aBatchFileId, aLineNo, aErrDesc, aErrLine, aRefNo, aRecordId);
  SELECT LAST_INSERT_ID();
END$$

-- ---------------------------------------------------------------- reading a batch

CREATE PROCEDURE GetBatchFiles(IN aDoWhat INT, IN aFileName VARCHAR(255), IN aCompName VARCHAR(255), IN aVerSw VARCHAR(255))
BEGIN
  SELECT b.rowId, b.fileName, b.fileVer, s.verSw, c.compName, b.importDT, b.errCount
    FROM batch_files b
    LEFT JOIN batch_companies c ON c.rowId = b.batchCompId
    LEFT JOIN batch_software s ON s.rowId = b.batchSwId
   WHERE IFNULL(b.fileName, '') LIKE CONCAT('%', REPLACE(REPLACE(IFNULL(aFileName, ''), '''''', ''''), '&&', '&'), '%')
     AND IFNULL(c.compName, '') LIKE CONCAT('%', REPLACE(REPLACE(IFNULL(aCompName, ''), '''''', ''''), '&&', '&'), '%')
     AND IFNULL(s.verSw, '') LIKE CONCAT('%', REPLACE(REPLACE(IFNULL(aVerSw, ''), '''''', ''''), '&&', '&'), '%')
   ORDER BY b.rowId DESC;
END$$

CREATE PROCEDURE GetFileName(IN aBatchFileId INT)
BEGIN
  SELECT b.fileName, (SELECT t.fileName FROM tap_returns t WHERE t.batchFileId = b.rowId LIMIT 1) AS tapFileName
    FROM batch_files b WHERE b.rowId = aBatchFileId;
END$$

CREATE PROCEDURE GetCompanyRecords(IN aBatchFileId INT)
BEGIN
  SELECT c.compName AS `Company Name`, c.compBRN AS `Company BRN`, c.compGstNo AS `Company GST No.`,
         g.prdStart AS `Period Start`, g.prdEnd AS `Period End`, g.gafCreateDate AS `GAF Creation Date`,
         s.verSw AS `Software Version`, g.gafVer AS `GAF Version`
    FROM gaf_company g
    LEFT JOIN batch_companies c ON c.rowId = g.batchCompId
    LEFT JOIN batch_software s ON s.rowId = g.batchSwId
   WHERE g.batchFileId = aBatchFileId;
END$$

CREATE PROCEDURE GetPurchaseRecords(IN aBatchFileId INT)
BEGIN
  SELECT suppName AS `Supplier Name`, suppBrn AS `Supplier BRN`, suppGstNo AS `Supplier GST No.`, invDate AS `Invoice Date`,
         postDate AS `Posting Date`, invNo AS `Invoice No.`, impDeclarNo AS `Import Declaration No.`, lineNo AS `Line No.`,
         prodDesc AS `Product Description`, purchaseValueMyr AS `Purchase Value MYR`, purchaseGstAmt AS `Purchase Value GST Amt`,
         taxCode AS `Tax Code`, foreignCurrCode AS `Foreign Currency Code`, foreignCurrPurchaseValue AS `Foreign Currency Purchase Value`,
         foreignCurrPurchaseGstAmt AS `Foreign Currency GST Amt`
    FROM gaf_purchase WHERE batchFileId = aBatchFileId ORDER BY rowId;
END$$

CREATE PROCEDURE GetSupplyRecords(IN aBatchFileId INT)
BEGIN
  SELECT custName AS `Customer Name`, custBrn AS `Customer BRN`, custGstNo AS `Customer GST No.`, invDate AS `Invoice Date`,
         invNo AS `Invoice No.`, expDeclarNo AS `Export Declaration No.`, lineNo AS `Line No.`, prodDesc AS `Product Description`,
         supplyValueMyr AS `Supply Value MYR`, supplyGstAmt AS `Supply Value GST Amt`, taxCode AS `Tax Code`,
         countryName AS `Country`, foreignCurrCode AS `Foreign Currency Code`, foreignCurrSupplyValue AS `Foreign Currency Supply Value`,
         foreignCurrSupplyGstAmt AS `Foreign Currency GST Amt`
    FROM gaf_supply WHERE batchFileId = aBatchFileId ORDER BY rowId;
END$$

CREATE PROCEDURE GetLedgerRecords(IN aBatchFileId INT)
BEGIN
  SELECT trxnDate AS `Transaction Date`, acctId AS `Account ID`, acctType AS `Account Type`, acctName AS `Account Name`,
         trxnDesc AS `Transaction Description`, entityName AS `Entity Name`, trxnId AS `Transaction ID`,
         sourceDocId AS `Source Document ID`, sourceType AS `Source Type`, debitAmt AS `Debit Amt`, creditAmt AS `Credit Amt`,
         runningBal AS `Running Balance`
    FROM gaf_ledger WHERE batchFileId = aBatchFileId ORDER BY rowId;
END$$

CREATE PROCEDURE GetFooterRecords(IN aBatchFileId INT)
BEGIN
  SELECT purchaseCount AS `Purchase Count`, sumPurchaseAmt AS `Purchase Amount Sum`, sumPurchaseGstAmt AS `Purchase GST Amount Sum`,
         supplyCount AS `Supply Count`, sumSupplyAmt AS `Supply Amount Sum`, sumSupplyGstAmt AS `Supply GST Amount Sum`,
         ledgerCount AS `Ledger Count`, sumDebitAmt AS `Debit Sum`, sumCreditAmt AS `Credit Sum`, sumClosingBal AS `Closing Balance Sum`
    FROM gaf_footer WHERE batchFileId = aBatchFileId;
END$$

-- DoWhat 1: the fields of page 1 of the return; 2: those of page 2; 3: all of them.
CREATE PROCEDURE GetTapFile(IN aBatchFileId INT, IN aDoWhat INT)
BEGIN
  IF aDoWhat = 1 THEN
    SELECT c1 AS `Standard Rated Supply`, c2 AS `Output Tax`, c3 AS `Standard Rated Acquisition`, c4 AS `Input Tax`,
           b5 AS `Carry Forward`, c6 AS `Local Supplies`, c7 AS `Export Supplies`, c8 AS `Exempt Supplies`,
           c9 AS `Supplies GST Relief`, c10 AS `Goods Imported Under ATS`, c11 AS `Other Supplies`
      FROM tap_returns WHERE batchFileId = aBatchFileId;
  ELSEIF aDoWhat = 2 THEN
    SELECT c12 AS `Capital Goods Acquired`, c13 AS `Bad Debt Relief`, c14 AS `Bad Debt Recovered`,
           i15 AS `MSIC1`, c16 AS `MSIC1 Value`, i17 AS `MSIC2`, c18 AS `MSIC2 Value`, i19 AS `MSIC3`, c20 AS `MSIC3 Value`,
           i21 AS `MSIC4`, c22 AS `MSIC4 Value`, i23 AS `MSIC5`, c24 AS `MSIC5 Value`, c25 AS `Others Value`
      FROM tap_returns WHERE batchFileId = aBatchFileId;
  ELSE
    SELECT c1 AS `Standard Rated Supply`, c2 AS `Output Tax`, c3 AS `Standard Rated Acquisition`, c4 AS `Input Tax`,
           b5 AS `Carry Forward`, c6 AS `Local Supplies`, c7 AS `Export Supplies`, c8 AS `Exempt Supplies`,
           c9 AS `Supplies GST Relief`, c10 AS `Goods Imported Under ATS`, c11 AS `Other Supplies`,
           c12 AS `Capital Goods Acquired`, c13 AS `Bad Debt Relief`, c14 AS `Bad Debt Recovered`,
           i15 AS `MSIC1`, c16 AS `MSIC1 Value`, i17 AS `MSIC2`, c18 AS `MSIC2 Value`, i19 AS `MSIC3`, c20 AS `MSIC3 Value`,
           i21 AS `MSIC4`, c22 AS `MSIC4 Value`, i23 AS `MSIC5`, c24 AS `MSIC5 Value`, c25 AS `Others Value`
      FROM tap_returns WHERE batchFileId = aBatchFileId;
  END IF;
END$$

CREATE PROCEDURE GetProblemSummary(IN aBatchFileId INT)
BEGIN
  SELECT errDesc AS `Description`, COUNT(*) AS `Incident Count`
    FROM batch_file_errors WHERE batchFileId = aBatchFileId
   GROUP BY errDesc ORDER BY COUNT(*) DESC, errDesc;
END$$

CREATE PROCEDURE GetProblemDetails(IN aBatchFileId INT, IN aErrDesc TEXT)
BEGIN
  SELECT recordId AS `Record ID`, lineNo AS `Line No`, refNo AS `Reference`, errDesc AS `Description`, errLine AS `Line`
    FROM batch_file_errors
   WHERE batchFileId = aBatchFileId AND (aErrDesc IS NULL OR errDesc = aErrDesc)
   ORDER BY lineNo, rowId;
END$$

-- ---------------------------------------------------------------- comparison with the return

CREATE PROCEDURE GetComparisonResults(IN aBatchFileId INT)
BEGIN
  DECLARE v5b DECIMAL(18,2);
  DECLARE v6b DECIMAL(18,2);

  DROP TEMPORARY TABLE IF EXISTS tmpGafSections;
  CREATE TEMPORARY TABLE tmpGafSections AS
    SELECT s.sortNo, s.section, IFNULL(SUM(IF(s.amountKind = 'G', l.gst, l.val)), 0) AS amt
      FROM sections s
      LEFT JOIN section_tax_codes c ON c.sortNo = s.sortNo
      LEFT JOIN gaf_lines l ON l.batchFileId = aBatchFileId AND l.side = s.side AND l.taxCode = c.taxCode
     GROUP BY s.sortNo, s.section;

  SELECT amt INTO v5b FROM tmpGafSections WHERE sortNo = 2;
  SELECT amt INTO v6b FROM tmpGafSections WHERE sortNo = 4;
  UPDATE tmpGafSections SET amt = GREATEST(v5b - v6b, 0) WHERE sortNo = 5;
  UPDATE tmpGafSections SET amt = GREATEST(v6b - v5b, 0) WHERE sortNo = 6;

  SELECT z.section AS `Section`, z.gaf AS `From GAF Lines`, z.tap AS `From TAP`, z.gaf - z.tap AS `GAF Lines vs TAP`
    FROM (SELECT g.sortNo, g.section, g.amt AS gaf,
                 CASE g.sortNo WHEN 1 THEN t.c1 WHEN 2 THEN t.c2 WHEN 3 THEN t.c3 WHEN 4 THEN t.c4
                               WHEN 5 THEN GREATEST(t.c2 - t.c4, 0) WHEN 6 THEN GREATEST(t.c4 - t.c2, 0)
                               WHEN 10 THEN t.c6 WHEN 11 THEN t.c7 WHEN 12 THEN t.c8 WHEN 13 THEN t.c9 WHEN 14 THEN t.c10
                               WHEN 15 THEN t.c11 WHEN 16 THEN t.c12 WHEN 17 THEN t.c13 WHEN 18 THEN t.c14 END AS tap
            FROM tmpGafSections g
            LEFT JOIN tap_returns t ON t.batchFileId = aBatchFileId) z
   ORDER BY z.sortNo;

  DROP TEMPORARY TABLE IF EXISTS tmpGafSections;
END$$

CREATE PROCEDURE GetCompareSummary(IN aBatchFileId INT, IN aSection VARCHAR(200))
BEGIN
  SELECT l.taxCode AS `Tax Code`, SUM(IF(s.amountKind = 'G', l.gst, l.val)) AS `Amount`
    FROM sections s
    JOIN section_tax_codes c ON c.sortNo = s.sortNo
    JOIN gaf_lines l ON l.batchFileId = aBatchFileId AND l.side = s.side AND l.taxCode = c.taxCode
   WHERE s.section = aSection
   GROUP BY l.taxCode ORDER BY l.taxCode;
END$$

CREATE PROCEDURE GetCompareDetails(IN aBatchFileId INT, IN aSection VARCHAR(200), IN aTaxCode VARCHAR(20))
BEGIN
  IF (SELECT side FROM sections WHERE section = aSection) = 'P' THEN
    SELECT suppName AS `Supplier Name`, suppGstNo AS `Supplier GST No.`, invDate AS `Invoice Date`, invNo AS `Invoice No.`,
           lineNo AS `Line No.`, prodDesc AS `Product Description`, purchaseValueMyr AS `Purchase Value MYR`,
           purchaseGstAmt AS `Purchase Value GST Amt`, taxCode AS `Tax Code`, foreignCurrCode AS `Foreign Currency Code`,
           foreignCurrPurchaseValue AS `Foreign Currency Purchase Value`, foreignCurrPurchaseGstAmt AS `Foreign Currency GST Amt`
      FROM gaf_purchase WHERE batchFileId = aBatchFileId AND taxCode = aTaxCode ORDER BY rowId;
  ELSE
    SELECT custName AS `Customer Name`, custGstNo AS `Customer GST No.`, invDate AS `Invoice Date`, invNo AS `Invoice No.`,
           lineNo AS `Line No.`, prodDesc AS `Product Description`, supplyValueMyr AS `Supply Value MYR`,
           supplyGstAmt AS `Supply Value GST Amt`, taxCode AS `Tax Code`, foreignCurrCode AS `Foreign Currency Code`,
           foreignCurrSupplyValue AS `Foreign Currency Supply Value`, foreignCurrSupplyGstAmt AS `Foreign Currency GST Amt`
      FROM gaf_supply WHERE batchFileId = aBatchFileId AND taxCode = aTaxCode ORDER BY rowId;
  END IF;
END$$

CREATE PROCEDURE GetCompareRecordCount(IN aBatchFileId INT)
BEGIN
  SELECT z.recordType AS `Record Type`, z.lineCount AS `GAF Line Count`, z.footerCount AS `GAF Footer Count`,
         z.lineCount - z.footerCount AS `Difference`
    FROM (SELECT 1 AS sortNo, 'Purchase' AS recordType,
                 (SELECT COUNT(*) FROM gaf_purchase WHERE batchFileId = aBatchFileId) AS lineCount,
                 IFNULL((SELECT SUM(purchaseCount) FROM gaf_footer WHERE batchFileId = aBatchFileId), 0) AS footerCount
          UNION ALL
          SELECT 2, 'Supply', (SELECT COUNT(*) FROM gaf_supply WHERE batchFileId = aBatchFileId),
                 IFNULL((SELECT SUM(supplyCount) FROM gaf_footer WHERE batchFileId = aBatchFileId), 0)
          UNION ALL
          SELECT 3, 'Ledger', (SELECT COUNT(*) FROM gaf_ledger WHERE batchFileId = aBatchFileId),
                 IFNULL((SELECT SUM(ledgerCount) FROM gaf_footer WHERE batchFileId = aBatchFileId), 0)) z
   ORDER BY z.sortNo;
END$$

-- ---------------------------------------------------------------- diagnostics (DoWhat 1 purchase, 2 supply)

CREATE PROCEDURE DetectInvalidTaxCode(IN aBatchFileId INT, IN aDoWhat INT)
BEGIN
  IF aDoWhat = 1 THEN
    SELECT invNo AS `Invoice No.`, invDate AS `Invoice Date`, suppName AS `Supplier Name`, lineNo AS `Line No.`,
           prodDesc AS `Product Description`, taxCode AS `Tax Code`
      FROM gaf_purchase p
     WHERE p.batchFileId = aBatchFileId
       AND NOT EXISTS (SELECT 1 FROM tax_codes t WHERE t.side = 'P' AND t.taxCode = p.taxCode)
     ORDER BY p.rowId;
  ELSE
    SELECT invNo AS `Invoice No.`, invDate AS `Invoice Date`, custName AS `Customer Name`, lineNo AS `Line No.`,
           prodDesc AS `Product Description`, taxCode AS `Tax Code`
      FROM gaf_supply s
     WHERE s.batchFileId = aBatchFileId
       AND NOT EXISTS (SELECT 1 FROM tax_codes t WHERE t.side = 'S' AND t.taxCode = s.taxCode)
     ORDER BY s.rowId;
  END IF;
END$$

CREATE PROCEDURE DetectDuplicateInvoice(IN aBatchFileId INT, IN aDoWhat INT)
BEGIN
  IF aDoWhat = 1 THEN
    SELECT invNo AS `Invoice No.`, invDate AS `Invoice Date`, suppName AS `Supplier Name`, suppBrn AS `Supplier BRN`,
           suppGstNo AS `Supplier GST No.`, lineNo AS `Line No.`, COUNT(*) AS `Count`
      FROM gaf_purchase WHERE batchFileId = aBatchFileId
     GROUP BY invNo, invDate, suppName, suppBrn, suppGstNo, lineNo HAVING COUNT(*) > 1
     ORDER BY invNo;
  ELSE
    SELECT invNo AS `Invoice No.`, invDate AS `Invoice Date`, custName AS `Customer Name`, lineNo AS `Line No.`,
           COUNT(*) AS `Count`
      FROM gaf_supply WHERE batchFileId = aBatchFileId
     GROUP BY invNo, invDate, custName, lineNo HAVING COUNT(*) > 1
     ORDER BY invNo;
  END IF;
END$$

CREATE PROCEDURE DetectUnledgerInvoice(IN aBatchFileId INT, IN aDoWhat INT)
BEGIN
  IF aDoWhat = 1 THEN
    SELECT DISTINCT invNo AS `Invoice No.`, invDate AS `Invoice Date`, suppName AS `Supplier Name`
      FROM gaf_purchase p
     WHERE p.batchFileId = aBatchFileId
       AND NOT EXISTS (SELECT 1 FROM gaf_ledger l WHERE l.batchFileId = p.batchFileId AND l.sourceDocId = p.invNo)
     ORDER BY invNo;
  ELSE
    SELECT DISTINCT invNo AS `Invoice No.`, invDate AS `Invoice Date`, custName AS `Customer Name`
      FROM gaf_supply s
     WHERE s.batchFileId = aBatchFileId
       AND NOT EXISTS (SELECT 1 FROM gaf_ledger l WHERE l.batchFileId = s.batchFileId AND l.sourceDocId = s.invNo)
     ORDER BY invNo;
  END IF;
END$$

CREATE PROCEDURE DetectLedgerInvoice(IN aBatchFileId INT, IN aDoWhat INT)
BEGIN
  IF aDoWhat = 1 THEN
    SELECT p.prodDesc, p.invDate, p.invNo, p.taxCode, CONCAT(l.acctId, ' - ', l.acctName) AS acctIdName,
           l.creditAmt, l.debitAmt, p.suppName, p.purchaseValueMyr, p.purchaseGstAmt
      FROM gaf_purchase p
      JOIN gaf_ledger l ON l.batchFileId = p.batchFileId AND l.sourceDocId = p.invNo
     WHERE p.batchFileId = aBatchFileId
     ORDER BY p.rowId, l.rowId;
  ELSE
    SELECT s.prodDesc, s.invDate, s.invNo, s.taxCode, CONCAT(l.acctId, ' - ', l.acctName) AS acctIdName,
           l.creditAmt, l.debitAmt, s.custName, s.supplyValueMyr, s.supplyGstAmt
      FROM gaf_supply s
      JOIN gaf_ledger l ON l.batchFileId = s.batchFileId AND l.sourceDocId = s.invNo
     WHERE s.batchFileId = aBatchFileId
     ORDER BY s.rowId, l.rowId;
  END IF;
END$$

DELIMITER ;
