-- Small Ohio data of the back-end server stand-in: two adjacent counties of 0.05 degree (12 x 12 grid
-- cells of 15 seconds each), three members, one user with the program and one without.

INSERT INTO [States] VALUES ('39', 'OH');
INSERT INTO [Counties] VALUES ('39', '901', 'ASHWOOD'), ('39', '903', 'BIRCHWOOD');

INSERT INTO [Users] VALUES ('DEMO', 'Demo User', 'MEMBERS'), ('GUEST', 'Guest User', 'VISITORS');
INSERT INTO [Group_Programs] VALUES (1, 'MEMBERS', 'Member Polygon Maintenance'), (2, 'VISITORS', 'Ticket Entry');
INSERT INTO [Members] VALUES (1, 'OHE01', 'Ohio Electric'), (2, 'GAS02', 'Ashwood Gas'), (3, 'TEL03', 'Birch Telephone');
INSERT INTO [User_Members] VALUES ('DEMO', 1, 0), ('DEMO', 2, 0), ('DEMO', 3, 1), ('GUEST', 3, 1);

-- Grid selections; a cell is row * 86400 + column, row = lat * 240, column = (lon + 180) * 240.
INSERT INTO [Polygons] VALUES
  (1, 9605 * 86400 + 23270, '39', '901'), (2, 9605 * 86400 + 23271, '39', '901'), (3, 9606 * 86400 + 23270, '39', '901'),
  (4, 9608 * 86400 + 23273, '39', '901'), (5, 9602 * 86400 + 23285, '39', '903'), (6, 9603 * 86400 + 23285, '39', '903'),
  (7, 9610 * 86400 + 23275, '39', '901'), (8, 9601 * 86400 + 23284, '39', '903');
INSERT INTO [Polygon_Members] VALUES
  (1, 1, 255, '2020-01-01 00:00:00', '2050-12-31 00:00:00'), (2, 1, 255, '2020-01-01 00:00:00', '2050-12-31 00:00:00'),
  (3, 1, 255, '2020-01-01 00:00:00', '2023-06-30 00:00:00'), (4, 1, 22, '2021-03-01 00:00:00', '2050-12-31 00:00:00'),
  (8, 1, 255, '2020-01-01 00:00:00', '2050-12-31 00:00:00'), (5, 2, 255, '2019-05-01 00:00:00', '2050-12-31 00:00:00'),
  (6, 2, 255, '2019-05-01 00:00:00', '2050-12-31 00:00:00'), (7, 3, 255, '2022-01-01 00:00:00', '2050-12-31 00:00:00');
INSERT INTO [Member_Polygon_Remarks] VALUES (1, 1, 'Regulator station'), (5, 2, 'Valve pit');

-- Member polygons and their vertices (lat, long).
INSERT INTO [Shapes] VALUES
  (1, 40.020, -83.035, 40.025, -83.030, 1, 1, '39', '901', 'Substation', 'Fenced yard', '2020-01-01 00:00:00', '2050-12-31 00:00:00'),
  (2, 40.023, -83.048, 40.027, -83.028, 2, 1, '39', '901', 'Gas main', '', '2020-01-01 00:00:00', '2030-06-30 00:00:00'),
  (3, 40.010, -82.980, 40.015, -82.975, 1, 1, '39', '903', 'Storage yard', 'Gate on Oak Ave', '2021-01-01 00:00:00', '2050-12-31 00:00:00'),
  (4, 40.030, -82.965, 40.035, -82.960, 1, 2, '39', '903', 'Pump house', '', '2019-05-01 00:00:00', '2050-12-31 00:00:00');
INSERT INTO [Shape_Vertices] VALUES
  (1, 1, 40.020, -83.035, 40.020, -83.030, 40.025, -83.030, 40.025, -83.035, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL),
  (2, 1, 40.026, -83.048, 40.026, -83.044, 40.027, -83.040, 40.027, -83.036, 40.026, -83.032, 40.026, -83.028, 40.024, -83.028, 40.024, -83.032, 40.023, -83.036),
  (2, 2, 40.023, -83.040, 40.024, -83.044, 40.024, -83.048, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL),
  (3, 1, 40.010, -82.980, 40.010, -82.975, 40.015, -82.975, 40.015, -82.980, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL),
  (4, 1, 40.030, -82.965, 40.030, -82.960, 40.035, -82.960, 40.035, -82.965, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL);

-- Layers.
INSERT INTO [Layer_Shapes] ([layer], [state], [county], [name], [shape]) VALUES
  ('County', 'OH', 'ASHWOOD', 'ASHWOOD', '-83.05 40,-83 40,-83 40.05,-83.05 40.05,-83.05 40'),
  ('County', 'OH', 'BIRCHWOOD', 'BIRCHWOOD', '-83 40,-82.95 40,-82.95 40.05,-83 40.05,-83 40'),
  ('Places', 'OH', 'ASHWOOD', 'Ashville', '-83.035 40.015,-83.015 40.015,-83.015 40.035,-83.035 40.035,-83.035 40.015'),
  ('Places', 'OH', 'BIRCHWOOD', 'Birchton', '-82.985 40.005,-82.97 40.005,-82.97 40.02,-82.985 40.02,-82.985 40.005'),
  ('mcds', 'OH', 'ASHWOOD', 'Alder Township', '-83.05 40,-83.025 40,-83.025 40.05,-83.05 40.05,-83.05 40'),
  ('mcds', 'OH', 'ASHWOOD', 'Cedar Township', '-83.025 40,-83 40,-83 40.05,-83.025 40.05,-83.025 40'),
  ('mcds', 'OH', 'BIRCHWOOD', 'Dogwood Township', '-83 40,-82.95 40,-82.95 40.05,-83 40.05,-83 40'),
  ('UT_TR.shp', 'OH', 'all', 'T1N R1W', '-83.06 39.99,-82.94 39.99,-82.94 40.06,-83.06 40.06,-83.06 39.99'),
  ('UT_TRS.shp', 'OH', 'all', 'T1N R1W S1', '-83.06 39.99,-83 39.99,-83 40.06,-83.06 40.06,-83.06 39.99'),
  ('UT_TRS.shp', 'OH', 'all', 'T1N R1W S2', '-83 39.99,-82.94 39.99,-82.94 40.06,-83 40.06,-83 39.99');

INSERT INTO [Layer_Shapes] ([layer], [state], [county], [number], [name], [quad], [shape]) VALUES
  ('lorvemex39901quad', 'OH', 'ASHWOOD', '101', 'Ashwood North', 'NORTH', '-83.05 40.025,-83 40.025,-83 40.05,-83.05 40.05,-83.05 40.025'),
  ('lorvemex39901quad', 'OH', 'ASHWOOD', '102', 'Ashwood South', 'SOUTH', '-83.05 40,-83 40,-83 40.025,-83.05 40.025,-83.05 40'),
  ('lorvemex39903quad', 'OH', 'BIRCHWOOD', '103', 'Birchwood', 'EAST', '-83 40,-82.95 40,-82.95 40.05,-83 40.05,-83 40');

-- Roads: State Route 42 crosses Main St and High St between their ends; Elm St crosses Oak Ave.
INSERT INTO [Layer_Shapes] ([layer], [state], [county], [line], [fullname], [fraddl], [toaddl], [fraddr], [toaddr], [cfcc2], [isalt], [strnum], [fename], [shape]) VALUES
  ('roads', 'OH', 'ASHWOOD', 1, 'Main St', 101, 199, 100, 198, 'A4', 'False', '', 'Main', '-83.05 40.025,-83.025 40.025'),
  ('roads', 'OH', 'ASHWOOD', 1, 'Main St', 201, 299, 200, 298, 'A4', 'False', '', 'Main', '-83.025 40.025,-83 40.025'),
  ('roads', 'OH', 'ASHWOOD', 1, 'High St', 1, 99, 2, 100, 'A4', 'False', '', 'High', '-83.025 40,-83.025 40.025'),
  ('roads', 'OH', 'ASHWOOD', 1, 'High St', 101, 199, 100, 198, 'A4', 'False', '', 'High', '-83.025 40.025,-83.025 40.05'),
  ('roads', 'OH', 'ASHWOOD', 1, 'State Route 42', 1001, 1999, 1000, 1998, 'A3', 'False', '42', 'State Route 42', '-83.045 40.002,-83.01 40.048'),
  ('roads', 'OH', 'ASHWOOD', 1, 'SR 42', 1001, 1999, 1000, 1998, 'A3', 'True', '42', 'SR 42', '-83.045 40.002,-83.01 40.048'),
  ('roads', 'OH', 'ASHWOOD', 1, 'Interstate 70', 0, 0, 0, 0, 'A1', 'False', '70', 'Interstate 70', '-83.05 40.008,-83 40.012'),
  ('roads', 'OH', 'BIRCHWOOD', 1, 'Interstate 70', 0, 0, 0, 0, 'A1', 'False', '70', 'Interstate 70', '-83 40.012,-82.95 40.016'),
  ('roads', 'OH', 'BIRCHWOOD', 1, 'Oak Ave', 101, 199, 100, 198, 'A4', 'False', '', 'Oak', '-82.99 40,-82.99 40.05'),
  ('roads', 'OH', 'BIRCHWOOD', 1, 'Elm St', 301, 399, 300, 398, 'A4', 'False', '', 'Elm', '-83 40.03,-82.95 40.03'),
  ('tgr39901lkA_new', 'OH', 'ASHWOOD', 1, 'Ridge Rd', 101, 199, 100, 198, 'A4', 'False', '', 'Ridge', '-83.045 40.045,-83.03 40.04,-83.015 40.045');

-- Grid cells of both counties.
INSERT INTO [Layer_Shapes] ([layer], [state], [county], [name], [shape])
  WITH RECURSIVE [n]([i]) AS (SELECT 0 UNION ALL SELECT [i] + 1 FROM [n] WHERE [i] < 11),
  [cells]([county], [r], [c]) AS (SELECT 'ASHWOOD', 9600 + a.[i], 23268 + b.[i] FROM [n] a, [n] b
                                  UNION ALL SELECT 'BIRCHWOOD', 9600 + a.[i], 23280 + b.[i] FROM [n] a, [n] b)
  SELECT 'Grids', 'OH', [county], [r] * 86400 + [c],
    printf('%.9f %.9f,%.9f %.9f,%.9f %.9f,%.9f %.9f,%.9f %.9f', [c] / 240.0 - 180, [r] / 240.0, ([c] + 1) / 240.0 - 180, [r] / 240.0,
      ([c] + 1) / 240.0 - 180, ([r] + 1) / 240.0, [c] / 240.0 - 180, ([r] + 1) / 240.0, [c] / 240.0 - 180, [r] / 240.0)
  FROM [cells];

-- A second BIRCHWOOD grid named as the cell OHE01 selected there (9601 * 86400 + 23284), lying just
-- east of the county: the editor warns of duplicate grid names first.
INSERT INTO [Layer_Shapes] ([layer], [state], [county], [name], [shape]) VALUES
  ('Grids', 'OH', 'BIRCHWOOD', 9601 * 86400 + 23284, '-82.95 40.004166667,-82.945833333 40.004166667,-82.945833333 40.008333333,-82.95 40.008333333,-82.95 40.004166667');
