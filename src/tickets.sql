-- The module's own tables, views and procedure.
CREATE TABLE TicketPacks (
  tipID INT AUTO_INCREMENT PRIMARY KEY,
  tipGUID CHAR(36) NOT NULL,
  tipDate DATETIME NOT NULL,
  tipAuthor VARCHAR(50) NOT NULL,
  tipDevision INT NOT NULL,
  tipClosed DATETIME NULL,
  tipType INT NOT NULL DEFAULT 0,
  tipEx TEXT NOT NULL
);
CREATE TABLE TicketPackEntry (
  tieID INT AUTO_INCREMENT PRIMARY KEY,
  tiePack INT NOT NULL,
  tieGood INT NOT NULL,
  tieVersion INT NOT NULL DEFAULT 0,
  tiePrice DECIMAL(12,2) NOT NULL DEFAULT 0,
  tieCount INT NOT NULL DEFAULT 1,
  FOREIGN KEY (tiePack) REFERENCES TicketPacks (tipID) ON DELETE CASCADE
);
CREATE TABLE TicketLocks (
  tilDevision INT NOT NULL,
  tilGood INT NOT NULL,
  PRIMARY KEY (tilDevision, tilGood)
);
CREATE TABLE TicketTemplatesAssign (
  titGood INT NOT NULL,
  titDevision INT NOT NULL,
  titTemplete INT NOT NULL,
  PRIMARY KEY (titGood, titDevision)
);

CREATE VIEW ticket_journal AS
SELECT p.*, d.otdID, d.otdName, d.otdWarehouse, COALESCE(m.mngName, p.tipAuthor) AS mngName
FROM TicketPacks p
JOIN Departments d ON d.otdID = p.tipDevision
LEFT JOIN Managers m ON m.mngLogin = p.tipAuthor;

CREATE VIEW ticket_packentry AS
SELECT e.*, g.tvArt, g.tvName, COALESCE(a.titTemplete, 0) AS titTemplete
FROM TicketPackEntry e
JOIN TicketPacks p ON p.tipID = e.tiePack
JOIN Goods g ON g.tvCode = e.tieGood
LEFT JOIN TicketTemplatesAssign a ON a.titGood = e.tieGood AND a.titDevision = p.tipDevision;

-- Empties the pack, then adds each good whose price changed after the last print in the pack's
-- department (every good when none was printed), skipping goods locked there.
DELIMITER //
CREATE PROCEDURE ticket_fillchanged(IN pack INT)
BEGIN
  DECLARE dev INT;
  DECLARE wh INT;
  DECLARE lastprint DATETIME;
  SELECT tipDevision INTO dev FROM TicketPacks WHERE tipID = pack;
  SELECT otdWarehouse INTO wh FROM Departments WHERE otdID = dev;
  SELECT MAX(tipClosed) INTO lastprint FROM TicketPacks WHERE tipDevision = dev;
  DELETE FROM TicketPackEntry WHERE tiePack = pack;
  INSERT INTO TicketPackEntry (tiePack, tieGood, tieVersion, tiePrice, tieCount)
  SELECT pack, g.tvCode, g.tvPriceVersion, COALESCE(w.whpPrice, g.tvPrice), 1
  FROM Goods g
  LEFT JOIN WarehousePrices w ON w.whpWarehouse = wh AND w.whpGood = g.tvCode
  WHERE (lastprint IS NULL OR g.tvPriceChanged > lastprint)
    AND g.tvCode NOT IN (SELECT tilGood FROM TicketLocks WHERE tilDevision = dev);
END //
DELIMITER ;
