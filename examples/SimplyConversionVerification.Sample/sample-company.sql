-- Records of the sample company, with one fault of each kind that the verifier fixes.
INSERT INTO tCompany (lId, sName, dtSDateLY, dtFDateLY) VALUES (1, 'Sample Company', '2010-01-01', '2010-12-31');
INSERT INTO tCompOth (nActHistSt, bHaveLYFis, nCurrCalYr) VALUES (0, 0, 111);
-- invoice 3 has no customer (a null record), 4 is a payment (journal 12) whose reference is longer than 15 characters
INSERT INTO tITRec (lId, dtJournal, lVenCusId, nJournal, sRef, sSource3) VALUES (1, '2011-03-01', 10, 3, 'INV-1001', ''), (2, '2011-03-02', 11, 3, 'INV-1002', ''), (3, '2011-03-03', NULL, 3, 'INV-1003', ''), (4, '2011-03-04', 10, 12, 'PAYMENT-REF-0000042', '1042');
INSERT INTO tITRLine (lITRecId, nLineNum, dAmt) VALUES (1, 1, 100.0), (1, 2, 50.0), (2, 1, 75.0), (4, 1, -150.0);
-- lookup 99 belongs to no invoice (an orphan)
INSERT INTO tITLU (lITRecId, sComment) VALUES (1, 'first'), (2, 'second'), (99, 'orphan');
-- report option 7 is there twice (a duplicate)
INSERT INTO tRptOpts (lId) VALUES (5), (7), (7);
INSERT INTO tRptOpDt (lRptOptId, nType, lId) VALUES (1, 1, 5), (1, 2, 7);
INSERT INTO tTempEmp (lEmpId) VALUES (1), (2);
-- the next id of table 2 is 0 (a wrong next-PID)
UPDATE tNxtPIds SET lNextId = 0 WHERE lId = 2;
