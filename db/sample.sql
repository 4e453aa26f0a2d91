INSERT INTO Languages VALUES (1, 'en-US');
INSERT INTO SaleMode VALUES (1, 'Dine In'), (2, 'Take Away');
INSERT INTO ProductLevel VALUES (1, 'North Region', NULL), (2, 'South Region', NULL),
  (11, 'North Shop A', 1), (12, 'North Shop B', 1), (21, 'South Shop A', 2), (22, 'South Shop B', 2);
-- Staff role 1 may not access South Shop B.
INSERT INTO StaffRoleAccess VALUES (1, 11), (1, 12), (1, 21);
INSERT INTO ProductGroup VALUES (1, 'Food'), (2, 'Drink');
INSERT INTO ProductDept VALUES (1, 1, 'Noodle'), (2, 1, 'Rice'), (3, 2, 'Coffee');
INSERT INTO Products VALUES (1, 1, 'A100', 'Pad Thai'), (2, 2, 'A200', 'Fried Rice'), (3, 3, 'B100', 'Latte'), (4, 3, 'B200', 'Espresso');
-- Program property (9, 1, 5, 0) = 1 shows the VAT columns.
INSERT INTO ProgramProperty VALUES (9, 1, 5, 0, 1);
-- VAT is 7% included in the net of the line.
INSERT INTO OrderDetail (ShopID, SaleDate, SaleModeID, ProductID, Qty, Price, Discount, VAT) VALUES
  (11, '2025-03-05 09:15:00', 1, 1, 2, 60.00, 10.00, 7.20),
  (12, '2025-03-05 12:30:00', 1, 1, 1, 60.00, 0.00, 3.93),
  (11, '2025-03-05 13:00:00', 2, 3, 2, 50.00, 5.00, 6.21),
  (21, '2025-03-05 18:45:00', 1, 4, 1, 0.00, 0.00, 0.00),
  (12, '2025-03-05 23:59:59', 2, 2, 1, 70.00, 0.00, 4.58),
  (22, '2025-03-05 10:00:00', 1, 2, 3, 70.00, 0.00, 13.74),
  (11, '2025-03-06 00:00:00', 1, 2, 2, 70.00, 14.00, 8.24),
  (21, '2025-03-06 11:00:00', 2, 3, 1, 50.00, 0.00, 3.27),
  (21, '2025-03-20 15:00:00', 1, 1, 3, 60.00, 0.00, 11.78),
  (11, '2025-04-02 10:00:00', 1, 3, 1, 50.00, 0.00, 3.27),
  (12, '2024-12-31 20:00:00', 2, 4, 2, 45.00, 0.00, 5.89);
