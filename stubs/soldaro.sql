-- Stand-in for the host's SQL Server tables that the module and the stand-ins read, with a small seed.
CREATE TABLE Departments (
  otdID INT PRIMARY KEY,
  otdName VARCHAR(100) NOT NULL,
  otdWarehouse INT NOT NULL
);
CREATE TABLE Managers (
  mngLogin VARCHAR(50) PRIMARY KEY,
  mngName VARCHAR(100) NOT NULL,
  mngDevision INT NOT NULL
);
CREATE TABLE Goods (
  tvCode INT PRIMARY KEY,
  tvArt VARCHAR(50) NOT NULL,
  tvName VARCHAR(200) NOT NULL,
  tvBarcode VARCHAR(50),
  tvPrice DECIMAL(12,2) NOT NULL,
  tvPriceVersion INT NOT NULL,
  tvPriceChanged DATETIME NOT NULL
);
CREATE TABLE WarehousePrices (
  whpWarehouse INT NOT NULL,
  whpGood INT NOT NULL,
  whpPrice DECIMAL(12,2) NOT NULL,
  PRIMARY KEY (whpWarehouse, whpGood)
);
CREATE TABLE Rights (
  rgtLogin VARCHAR(50) NOT NULL,
  rgtName VARCHAR(50) NOT NULL,
  rgtValue VARCHAR(50) NOT NULL,
  PRIMARY KEY (rgtLogin, rgtName)
);

INSERT INTO Departments VALUES (1, 'Магазин', 1), (2, 'Запчасти', 1), (3, 'Филиал', 2);
INSERT INTO Managers VALUES ('admin', 'Администратор', 1), ('seller', 'Продавец', 1);
INSERT INTO Goods VALUES
  (1, 'OF-101', 'Фильтр масляный', '4600000000011', 350.00, 2, '2026-01-10 10:00:00'),
  (2, 'SP-202', 'Свеча зажигания', '4600000000028', 180.00, 1, '2026-02-15 10:00:00'),
  (3, 'AK-60', 'Аккумулятор 60 Ач', '4600000000035', 6500.00, 3, '2026-03-20 10:00:00'),
  (4, 'TR-15', 'Шина летняя R15', '4600000000042', 4200.00, 1, '2026-04-25 10:00:00'),
  (5, 'WD-40', 'Смазка универсальная', '4600000000059', 420.00, 5, '2026-05-30 10:00:00');
INSERT INTO WarehousePrices VALUES (1, 1, 330.00), (1, 3, 6300.00), (2, 1, 340.00);
INSERT INTO Rights VALUES
  ('admin', 'tick_create', 'True'), ('admin', 'tick_journal', 'True'), ('admin', 'tick_anydevision', 'True'),
  ('admin', 'tick_lock', 'True'), ('admin', 'tick_changetemplate', 'True');
