CREATE TABLE UA_Account (cAcc_Id TEXT, cEntType TEXT, cTradeKind TEXT);
INSERT INTO UA_Account VALUES ('001', '工业企业', '工业');
CREATE TABLE GL_BTrade (itrade_id INTEGER, ctrade_name TEXT);
INSERT INTO GL_BTrade VALUES (1, '工业'), (2, '商品流通');
CREATE TABLE GL_CodeClass (itrade INTEGER, cclass TEXT, cclass_engl TEXT);
INSERT INTO GL_CodeClass VALUES (1, '资产', 'Assets'), (1, '负债', 'Liabilities'), (1, '权益', 'Equity'),
  (1, '成本', 'Cost'), (1, '损益', 'Profit and Loss'), (2, '资产', 'Assets');
