-- A few rows to try the program with by hand (the tests add their own).
INSERT INTO Company (PoNo, AutoIncPONO) VALUES (5000, 1);
INSERT INTO Vend (MyNo) VALUES ('ACME');
INSERT INTO Item (Code, Description1, Vendor, AvgUnitCost, Cost, LeadTime) VALUES ('DRILL-10', 'Drill 10mm', 'ACME', 4, 5, 7);
INSERT INTO Bin (Station, MyNo, Item, OnHand, MyCount) VALUES ('CRIB1', 'A1', 'DRILL-10', 10, 100);
INSERT INTO ItemRF (Crib, Bin, Item, ItemRFID, QtyType) VALUES ('CRIB1', 'A1', 'DRILL-10', 'E20000000000000000000001', 'O');
INSERT INTO ItemRF (Crib, Bin, Item, ItemRFID, QtyType) VALUES ('CRIB1', 'A1', 'DRILL-10', 'E20000000000000000000002', 'B');
GO
