-- extFenbero's own tables, views and procedures (MS_*), MariaDB dialect, database dbo. Loaded after the
-- host's schema. Procedures end with an OUT parameter RETURN_VALUE, the T-SQL return value as the
-- module's SQL Server stand-in reads it.

-- Weight (g) and box size (cm) of one article of a category.
CREATE TABLE MS_Categorie (
  idCat INT NOT NULL PRIMARY KEY,
  poids INT NOT NULL,
  longueur INT NOT NULL,
  largeur INT NOT NULL,
  hauteur INT NOT NULL
);

-- Carriers and the per-store extra information (carrier, order, automatic restock, country).
CREATE TABLE MS_Transport (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  transporteur VARCHAR(50) NOT NULL,
  contrat VARCHAR(50) NOT NULL
);

CREATE TABLE MS_Mag (
  idMag INT NOT NULL PRIMARY KEY,
  CodePays CHAR(2) NOT NULL,
  Ordre INT NULL,
  CommandeAuto TINYINT(1) NULL,
  idTransport INT NULL
);

-- Articles a store is not restocked with automatically.
CREATE TABLE MS_ArtSansReassort (
  idArt BIGINT NOT NULL,
  idMag INT NOT NULL,
  PRIMARY KEY (idArt, idMag)
);

-- Parcels: a parcel code is also an article code (MS_CreateArticleBidon), of one model and colour.
CREATE TABLE MS_Colis (
  id BIGINT NOT NULL PRIMARY KEY,
  idMod INT NOT NULL,
  idCoul INT NOT NULL,
  quantite INT NOT NULL,
  qttImmo INT NOT NULL
);

CREATE TABLE MS_ColisDetail (
  idColis BIGINT NOT NULL,
  idArt BIGINT NOT NULL,
  qtt INT NOT NULL,
  PRIMARY KEY (idColis, idArt)
);

-- Lines of a delivery note / order as sent to the warehouse (idArtCol: an article or a parcel code).
CREATE TABLE MS_LigneLivr (
  id BIGINT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  idLivr INT NOT NULL,
  idArtCol BIGINT NOT NULL,
  quantite INT NOT NULL,
  KEY (idLivr)
);

CREATE TABLE MS_LigneCom (
  id BIGINT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  idCom INT NOT NULL,
  idArtCol BIGINT NOT NULL,
  quantite INT NOT NULL,
  KEY (idCom)
);

-- Depot stock reserved by an order sent to the warehouse (MS_CreaStockCom / MS_DeleteStockCom).
CREATE TABLE MS_StockCom (
  idCom INT NOT NULL,
  idMag INT NOT NULL,
  idArt BIGINT NOT NULL,
  quantite INT NOT NULL,
  PRIMARY KEY (idCom, idArt)
);

-- Web returns and web deliveries.
CREATE TABLE MS_RetourWeb (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  idTicket INT NOT NULL,
  RefColis VARCHAR(30) NOT NULL,
  CodeClient VARCHAR(14) NOT NULL,
  DateRetour DATETIME(6) NOT NULL,
  recu TINYINT(1) NOT NULL,
  rembourse TINYINT(1) NOT NULL,
  total DECIMAL(19,2) NOT NULL,
  idTicketRetour INT NULL
);

CREATE TABLE MS_RetourWebDetail (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  idRetour INT NOT NULL,
  idArt BIGINT NOT NULL,
  qtt INT NOT NULL,
  montant DECIMAL(19,2) NOT NULL
);

CREATE TABLE MS_WebLivr (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  OrdrePrep VARCHAR(25) NOT NULL,
  NbColis INT NOT NULL,
  DateFinTraitement DATETIME(6) NOT NULL
);

CREATE TABLE MS_WebLivrDetail (
  idWebLivr INT NOT NULL,
  idArt BIGINT NOT NULL,
  qteCom INT NOT NULL,
  qteLivr INT NOT NULL,
  PRIMARY KEY (idWebLivr, idArt)
);

CREATE TABLE MS_WebLivrColis (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  idWebLivr INT NOT NULL,
  rang INT NOT NULL,
  transport VARCHAR(50) NOT NULL,
  reference VARCHAR(50) NOT NULL
);

CREATE TABLE MS_WebLivrColisDetail (
  idWebColis INT NOT NULL,
  idArt BIGINT NOT NULL,
  qtt INT NOT NULL,
  PRIMARY KEY (idWebColis, idArt)
);

-- One row per model and colour of a delivery note's lines, with the latest parcel of that model and
-- colour (0 when there is none yet).
CREATE VIEW MS_LivrModCoul AS
  SELECT a.idMod, a.idCoul, m.nom AS nomMod, c.nom AS nomCoul, l.idLivr,
    COALESCE((SELECT MAX(p.id) FROM MS_Colis p WHERE p.idMod = a.idMod AND p.idCoul = a.idCoul), 0) AS idColis
  FROM LigneLivr l
  JOIN Article a ON a.id = l.idArt
  JOIN Model m ON m.id = a.idMod
  JOIN couleur c ON c.id = a.idCoul
  GROUP BY l.idLivr, a.idMod, a.idCoul, m.nom, c.nom;

-- One row per article (size) of a delivery note's lines, with its quantity on the note.
CREATE VIEW MS_LivrArtModCoul AS
  SELECT a.id, a.idTail, t.nom AS nomTail, CAST(SUM(l.quantite) AS INT) AS quantite, l.idLivr, a.idMod, a.idCoul
  FROM LigneLivr l
  JOIN Article a ON a.id = l.idArt
  JOIN Taille t ON t.id = a.idTail
  GROUP BY l.idLivr, a.id, a.idTail, t.nom, a.idMod, a.idCoul;

-- ---------------------------------------------------------------------------------------------
-- Procedures.
DELIMITER $$

-- A placeholder article whose code is given to a new parcel; the code comes back in id.
CREATE PROCEDURE MS_CreateArticleBidon(INOUT id BIGINT, OUT RETURN_VALUE INT)
BEGIN
  INSERT INTO Article (idMod, idCoul, idTail, idLong, dernierPA, codeB_EAN, visible) VALUES (0, 0, 0, NULL, 0, NULL, 0);
  SET id = LAST_INSERT_ID();
  SET RETURN_VALUE = 0;
END$$

-- Temporary copy (tempo) of an order and its lines; returns the copy's id (0 when there is no such order).
CREATE PROCEDURE MS_CopyBC(IN idBC INT, OUT RETURN_VALUE INT)
BEGIN
  DECLARE newId INT DEFAULT 0;
  INSERT INTO Commande (idMag, idFourn, numero, dateCom, dateLiv, dateRegl, obs, remise, etat, client, comRetro, tempo)
    SELECT c.idMag, c.idFourn, c.numero, c.dateCom, c.dateLiv, c.dateRegl, c.obs, c.remise, c.etat, c.client, c.comRetro, 1
    FROM Commande c WHERE c.id = idBC;
  IF ROW_COUNT() > 0 THEN
    SET newId = LAST_INSERT_ID();
    INSERT INTO LigneCom (idCom, idArt, quantiteCom, quantiteRest, prixAchat, prixVente, prixAchatExpediteur)
      SELECT newId, l.idArt, l.quantiteCom, l.quantiteRest, l.prixAchat, l.prixVente, l.prixAchatExpediteur
      FROM LigneCom l WHERE l.idCom = idBC ORDER BY l.id;
  END IF;
  SET RETURN_VALUE = newId;
END$$

-- Weight of an order: its quantities still to deliver times their category's unit weight.
CREATE PROCEDURE MS_GetPoidsBCI(IN idBC INT, OUT RETURN_VALUE INT)
BEGIN
  SELECT COALESCE(SUM(l.quantiteRest * mc.poids), 0) INTO RETURN_VALUE
    FROM LigneCom l
    JOIN Article a ON a.id = l.idArt
    JOIN Model m ON m.id = a.idMod
    JOIN SousCategorie s ON s.id = m.idSCat
    JOIN MS_Categorie mc ON mc.idCat = s.idCat
    WHERE l.idCom = idBC;
END$$

-- Reserves in the supplying store (Commande.idMag, the depot) the quantities still to deliver of an
-- order sent to the warehouse. A temporary copy made by MS_CopyBC (tempo, client = the original
-- order's id) reserves for the original order: the copy is deleted once sent, and the warehouse's
-- report confirms the original, whose MS_DeleteStockCom releases the reservation.
CREATE PROCEDURE MS_CreaStockCom(IN idBC INT, OUT RETURN_VALUE INT)
BEGIN
  DECLARE idRes INT;
  SELECT IF(c.tempo AND c.client REGEXP '^[0-9]+$', CAST(c.client AS INT), c.id) INTO idRes
    FROM Commande c WHERE c.id = idBC;
  DELETE FROM MS_StockCom WHERE MS_StockCom.idCom = idRes;
  INSERT INTO MS_StockCom (idCom, idMag, idArt, quantite)
    SELECT idRes, c.idMag, l.idArt, SUM(l.quantiteRest)
    FROM Commande c JOIN LigneCom l ON l.idCom = c.id
    WHERE c.id = idBC
    GROUP BY c.idMag, l.idArt
    HAVING SUM(l.quantiteRest) > 0;
  SET RETURN_VALUE = 0;
END$$

-- Releases the reservation of an order.
CREATE PROCEDURE MS_DeleteStockCom(IN idBC INT, OUT RETURN_VALUE INT)
BEGIN
  DELETE FROM MS_StockCom WHERE MS_StockCom.idCom = idBC;
  SET RETURN_VALUE = 0;
END$$

DELIMITER ;
