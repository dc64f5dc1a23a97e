-- Sample data for the example and the tests: three stores, the ISFooterMsg option with store 101's
-- own value, and three bills: 101 to 102 (three lines, two tax rates), 102 to 103 (store 102 has
-- no footer of its own), and one from 101 whose CustomerCode is 0.
INSERT INTO Store VALUES
    (101, 'Green Leaf', 'Green Leaf Central', '12 Market Road', '', 'Near Clock Tower', 'Kochi', '682001',
     'central@greenleaf.example', '0484-2345678', '9847012345', '32070123456', 'CST-4455', 'DL-20B-1234', 2),
    (102, '', 'Lakeside Pharmacy', '4 Lake View', 'Ground Floor', NULL, 'Alappuzha', NULL,
     NULL, '0477-2233445', '9895011223', '32070999888', NULL, 'DL-21-5678', 2),
    (103, 'Hill Road Stores', 'Hill Road Stores', '7 Hill Road', NULL, NULL, 'Thrissur', '680001',
     NULL, NULL, NULL, NULL, NULL, NULL, 0);

INSERT INTO OptionParameter VALUES (7, 11, 'ISFooterMsg', 'Goods once sold will not be taken back.', true);
INSERT INTO Option4Store VALUES (11, 7, 101, 'Transfers are checked at the receiving store.');

INSERT INTO BillHeader VALUES
    (101, '2026-12-01', 'IS', 1, 102, 1071.00, 71.00),
    (102, '2026-12-01', 'IS', 1, 103, 210.00, 10.00),
    (101, '2026-12-02', 'IS', 1, 0, 105.00, 5.00);

INSERT INTO BillDetail VALUES
    (101, '2026-12-01', 'IS', 1, 1, 10, 'Paracetamol 500 Tab', 'B2301', '2026-01-01', '2028-12-31', '10x10', 50.00, 500.00, 5, 25.00),
    (101, '2026-12-01', 'IS', 1, 2, 2, 'Cough Syrup 100ml', 'CS88', '2026-06-01', '2028-05-31', '1x1', 150.00, 300.00, 12, 36.00),
    (101, '2026-12-01', 'IS', 1, 3, 4, 'Vitamin C 500 Tab', 'VC12', '2026-03-01', '2027-02-28', '1x15', 50.00, 200.00, 5, 10.00),
    (102, '2026-12-01', 'IS', 1, 1, 4, 'Bandage Roll', 'BR7', NULL, NULL, '1x1', 50.00, 200.00, 5, 10.00),
    (101, '2026-12-02', 'IS', 1, 1, 1, 'Hand Wash 200ml', 'HW3', NULL, NULL, '1x1', 100.00, 100.00, 5, 5.00);
