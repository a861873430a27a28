CREATE TABLE Code (cClass TEXT, cClass_Engl TEXT);
INSERT INTO Code VALUES ('资产', 'Assets'), ('负债', 'Liability'), ('权益', 'Equity'), ('损益', 'Profit and Loss');
