-- Stand-in for the host's SQL Server database "Detail" (schema dbo): the host's tables that the module
-- maps, and the host procedures it calls, in MariaDB's dialect (database dbo). Not the host's scripts:
-- written from the module's mapping (src/*.vb) and from what its callers expect.
-- Procedures end with an OUT parameter RETURN_VALUE: the SQL Server stand-in (stubs/SqlStandIn) reads
-- it as the T-SQL return value.

CREATE TABLE FournMag (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  type TINYINT UNSIGNED NOT NULL,
  raison_sociale VARCHAR(32) NOT NULL,
  adresse VARCHAR(50) NULL, adresse2 VARCHAR(50) NULL, code_postal VARCHAR(10) NULL, ville VARCHAR(32) NULL,
  pays VARCHAR(20) NULL, telephone1 VARCHAR(20) NULL, telephone2 VARCHAR(20) NULL, telecopie VARCHAR(20) NULL,
  responsable VARCHAR(20) NULL, email VARCHAR(32) NULL, siret VARCHAR(15) NULL,
  type_arrondi TINYINT UNSIGNED NULL, formule_arrondi TINYINT UNSIGNED NULL, unite_arrondi TINYINT UNSIGNED NULL,
  numero_client VARCHAR(15) NULL, banque VARCHAR(7) NULL, guichet VARCHAR(5) NULL, compte VARCHAR(15) NULL,
  rib INT NULL, observations VARCHAR(100) NULL, marge DECIMAL(5,2) NULL, remise DECIMAL(5,2) NULL,
  taxe_parafiscale DECIMAL(5,2) NULL, societe VARCHAR(30) NULL, capital VARCHAR(30) NULL, codeTVA VARCHAR(30) NULL,
  codeAPE VARCHAR(30) NULL, initiales VARCHAR(3) NULL, transfertOpt VARCHAR(30) NULL, dateInvent DATETIME(6) NULL,
  codeRevente TINYINT UNSIGNED NULL, pEscompte DECIMAL(5,2) NULL, typeTVA INT NULL,
  transportMontant DECIMAL(19,2) NULL, transportPTotal DECIMAL(5,2) NULL, transportMontantPiece DECIMAL(19,2) NULL,
  transportTVA DECIMAL(5,2) NULL, magOptions INT NULL
);

CREATE TABLE Categorie (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  nom VARCHAR(50) NOT NULL,
  IdTva INT NOT NULL
);

CREATE TABLE SousCategorie (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  nom VARCHAR(50) NOT NULL,
  idCat INT NOT NULL
);

CREATE TABLE Model (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  nom VARCHAR(25) NOT NULL,
  idSCat INT NOT NULL,
  idFourn INT NOT NULL,
  imageFile VARCHAR(256) NULL,
  idGri1 INT NOT NULL,
  idGri2 INT NULL,
  observations VARCHAR(255) NULL,
  visible TINYINT(1) NOT NULL
);

CREATE TABLE couleur (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  nom VARCHAR(25) NOT NULL
);

CREATE TABLE Taille (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  nom VARCHAR(10) NOT NULL
);

-- Lengths of an article (Article.idLong), for the articles sold by length.
CREATE TABLE Longueur (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  nom VARCHAR(10) NOT NULL
);

CREATE TABLE Article (
  id BIGINT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  idMod INT NOT NULL,
  idCoul INT NOT NULL,
  idTail INT NOT NULL,
  idLong INT NULL,
  dernierPA DECIMAL(19,2) NOT NULL,
  codeB_EAN VARCHAR(15) NULL,
  visible TINYINT(1) NULL
);

CREATE TABLE StockMag (
  idArt BIGINT NOT NULL,
  idMag INT NOT NULL,
  quantite INT NOT NULL,
  prixAchatMoy DECIMAL(19,2) NOT NULL,
  prixVente DECIMAL(19,2) NOT NULL,
  PVSolde DECIMAL(19,2) NOT NULL,
  alarm1 INT NOT NULL,
  alarm2 INT NOT NULL,
  alarm3 INT NOT NULL,
  stoTheo INT NULL,
  stoInv INT NULL,
  PRIMARY KEY (idArt, idMag)
);

CREATE TABLE Commande (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  idMag INT NOT NULL,
  idFourn INT NOT NULL,
  numero VARCHAR(10) NULL,
  dateCom DATETIME(6) NOT NULL,
  dateLiv DATETIME(6) NULL,
  dateRegl DATETIME(6) NULL,
  obs VARCHAR(300) NULL,
  remise DECIMAL(5,2) NULL,
  etat TINYINT UNSIGNED NULL,
  client VARCHAR(15) NULL,
  comRetro DECIMAL(5,2) NULL,
  tempo TINYINT(1) NOT NULL
);

CREATE TABLE LigneCom (
  id BIGINT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  idCom INT NOT NULL,
  idArt BIGINT NOT NULL,
  quantiteCom INT NOT NULL,
  quantiteRest INT NOT NULL,
  prixAchat DECIMAL(19,2) NOT NULL,
  prixVente DECIMAL(19,2) NOT NULL,
  prixAchatExpediteur DECIMAL(19,2) NULL,
  KEY (idCom)
);

CREATE TABLE LivraisonRetour (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  type TINYINT UNSIGNED NOT NULL,
  idMag INT NOT NULL,
  idFourn INT NULL,
  numero VARCHAR(10) NULL,
  dateLivr DATETIME(6) NOT NULL,
  remise DECIMAL(5,2) NULL,
  pointe TINYINT UNSIGNED NULL,
  comRetro DECIMAL(5,2) NULL,
  idFact INT NULL,
  idCom INT NULL,
  obs VARCHAR(300) NULL,
  totAtypique DECIMAL(19,2) NULL,
  tempo TINYINT(1) NOT NULL
);

CREATE TABLE LigneLivr (
  id BIGINT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  idLivr INT NOT NULL,
  idArt BIGINT NOT NULL,
  quantite INT NOT NULL,
  prixAchat DECIMAL(19,2) NOT NULL,
  prixVente DECIMAL(19,2) NOT NULL,
  prixAchatExpediteur DECIMAL(19,2) NULL,
  KEY (idLivr)
);

CREATE TABLE StatAchat (
  id BIGINT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  idMag INT NOT NULL,
  idArt BIGINT NOT NULL,
  idMod INT NOT NULL,
  idCoul INT NOT NULL,
  idTail INT NOT NULL,
  idLong INT NULL,
  `date` DATETIME(6) NOT NULL,
  prixAchat DECIMAL(19,2) NOT NULL,
  prixVente DECIMAL(19,2) NOT NULL,
  quantite INT NOT NULL,
  idLigneBL BIGINT NULL,
  KEY (idLigneBL)
);

-- Sales statistics, same shape as the purchase ones (AddStatVFromBL).
CREATE TABLE StatVente (
  id BIGINT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  idMag INT NOT NULL,
  idArt BIGINT NOT NULL,
  idMod INT NOT NULL,
  idCoul INT NOT NULL,
  idTail INT NOT NULL,
  idLong INT NULL,
  `date` DATETIME(6) NOT NULL,
  prixAchat DECIMAL(19,2) NOT NULL,
  prixVente DECIMAL(19,2) NOT NULL,
  quantite INT NOT NULL,
  idLigneBL BIGINT NULL
);

-- A till belongs to a store (idMag); its receipts are Ticket rows.
CREATE TABLE Caisse (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  idMag INT NOT NULL
);

CREATE TABLE Ticket (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  idCaisse INT NOT NULL,
  idVendeur INT NOT NULL,
  montant DECIMAL(19,2) NOT NULL,
  nomClient VARCHAR(30) NULL,
  optionTicket INT NULL,
  heure DATETIME(6) NOT NULL,
  idFidel INT NULL
);

CREATE TABLE TicketLigne (
  id BIGINT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  idTicket INT NOT NULL,
  idArticle BIGINT NOT NULL,
  pVente DECIMAL(19,2) NOT NULL,
  remise DECIMAL(19,2) NULL,
  idTypeRemise SMALLINT NULL,
  TVA DECIMAL(5,2) NOT NULL,
  pAchat DECIMAL(19,2) NOT NULL,
  idAncienArticle BIGINT NULL,
  quantite INT NULL,
  KEY (idTicket)
);

-- Model criteria (frmReassort filters sold articles on them) and the models they are given to.
CREATE TABLE Critere (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  nom VARCHAR(30) NOT NULL
);

CREATE TABLE mod_crit (
  idMod INT NOT NULL,
  idCrit INT NOT NULL,
  PRIMARY KEY (idMod, idCrit)
);

-- ---------------------------------------------------------------------------------------------
-- Procedures. Dates come as text (dd/mm/yyyy, or yyyy-mm-dd).
DELIMITER $$

CREATE FUNCTION DateFromText(d VARCHAR(10)) RETURNS DATETIME DETERMINISTIC
  RETURN IF(d LIKE '__/__/____', STR_TO_DATE(d, '%d/%m/%Y'), CAST(NULLIF(d, '') AS DATETIME))$$

-- New order header; its id comes back in id. Without a number, the order is numbered with its id.
CREATE PROCEDURE AddBC(IN idMag INT, IN idFourn INT, IN numero VARCHAR(10), IN dateCom VARCHAR(10),
  IN dateLiv VARCHAR(10), IN dateRegl VARCHAR(10), IN remise DECIMAL(5,2), IN comRetro DECIMAL(5,2),
  IN obs VARCHAR(300), IN tempo TINYINT(1), INOUT id INT, OUT RETURN_VALUE INT)
BEGIN
  INSERT INTO Commande (idMag, idFourn, numero, dateCom, dateLiv, dateRegl, obs, remise, etat, client, comRetro, tempo)
    VALUES (idMag, idFourn, numero, DateFromText(dateCom), DateFromText(dateLiv), DateFromText(dateRegl), obs, remise, 0, NULL, comRetro, tempo);
  SET id = LAST_INSERT_ID();
  UPDATE Commande c SET c.numero = c.id WHERE c.id = id AND c.numero IS NULL;
  SET RETURN_VALUE = 0;
END$$

-- Order line: the whole quantity is still to deliver.
CREATE PROCEDURE AddLigneCom(IN idCom INT, IN idArt BIGINT, IN qte INT, IN PA DECIMAL(19,2), IN PV DECIMAL(19,2),
  IN PAExp DECIMAL(19,2), OUT RETURN_VALUE INT)
BEGIN
  INSERT INTO LigneCom (idCom, idArt, quantiteCom, quantiteRest, prixAchat, prixVente, prixAchatExpediteur)
    VALUES (idCom, idArt, qte, qte, PA, PV, PAExp);
  SET RETURN_VALUE = 0;
END$$

-- Deletes an order and its lines.
CREATE PROCEDURE DeleteBC(IN idBon INT, OUT RETURN_VALUE INT)
BEGIN
  DELETE FROM LigneCom WHERE LigneCom.idCom = idBon;
  DELETE FROM Commande WHERE Commande.id = idBon;
  SET RETURN_VALUE = 0;
END$$

-- New delivery / return note header; its id comes back in id, and is its number when it has none.
CREATE PROCEDURE AddBL(IN type TINYINT UNSIGNED, IN idMag INT, IN idFourn INT, IN numero VARCHAR(10),
  IN dateLivr VARCHAR(10), IN pointe TINYINT(1), IN idFact INT, IN idCom INT, IN totAtypique DECIMAL(19,2),
  IN remise DECIMAL(5,2), IN comRetro DECIMAL(5,2), IN obs VARCHAR(300), IN tempo TINYINT(1), INOUT id INT,
  OUT RETURN_VALUE INT)
BEGIN
  INSERT INTO LivraisonRetour (type, idMag, idFourn, numero, dateLivr, remise, pointe, comRetro, idFact, idCom, obs, totAtypique, tempo)
    VALUES (type, idMag, idFourn, numero, DateFromText(dateLivr), remise, pointe, comRetro, idFact, idCom, obs, totAtypique, tempo);
  SET id = LAST_INSERT_ID();
  UPDATE LivraisonRetour b SET b.numero = b.id WHERE b.id = id AND b.numero IS NULL;
  SET RETURN_VALUE = 0;
END$$

CREATE PROCEDURE AddLigneLivr(IN idLivr INT, IN idArt BIGINT, IN qte INT, IN PA DECIMAL(19,2), IN PV DECIMAL(19,2),
  IN PAExp DECIMAL(19,2), OUT RETURN_VALUE INT)
BEGIN
  INSERT INTO LigneLivr (idLivr, idArt, quantite, prixAchat, prixVente, prixAchatExpediteur)
    VALUES (idLivr, idArt, qte, PA, PV, PAExp);
  SET RETURN_VALUE = 0;
END$$

-- Stock of the note's lines: out of (sortieStock) or into the note's store (idMag); with applyMagDest
-- the opposite movement in the other store (idFourn), e.g. depot out / store in. updatePA: the stock
-- entering averages its purchase price in and the article's last purchase price is the line's.
CREATE PROCEDURE AddStockFromBL(IN idBL INT, IN sortieStock TINYINT(1), IN applyMagDest TINYINT(1),
  IN updatePA TINYINT(1), OUT RETURN_VALUE INT)
BEGIN
  INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, prixVente, PVSolde, alarm1, alarm2, alarm3)
    SELECT l.idArt, b.idMag, IF(sortieStock, -l.quantite, l.quantite), l.prixAchat, l.prixVente, 0, 0, 0, 0
    FROM LigneLivr l JOIN LivraisonRetour b ON b.id = l.idLivr WHERE l.idLivr = idBL
  ON DUPLICATE KEY UPDATE
    prixAchatMoy = IF(updatePA AND VALUES(quantite) > 0 AND StockMag.quantite + VALUES(quantite) > 0,
      (GREATEST(StockMag.quantite, 0) * StockMag.prixAchatMoy + VALUES(quantite) * VALUES(prixAchatMoy))
        / (GREATEST(StockMag.quantite, 0) + VALUES(quantite)), StockMag.prixAchatMoy),
    quantite = StockMag.quantite + VALUES(quantite);
  IF applyMagDest THEN
    INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, prixVente, PVSolde, alarm1, alarm2, alarm3)
      SELECT l.idArt, b.idFourn, IF(sortieStock, l.quantite, -l.quantite), l.prixAchat, l.prixVente, 0, 0, 0, 0
      FROM LigneLivr l JOIN LivraisonRetour b ON b.id = l.idLivr WHERE l.idLivr = idBL AND b.idFourn IS NOT NULL
    ON DUPLICATE KEY UPDATE
      prixAchatMoy = IF(updatePA AND VALUES(quantite) > 0 AND StockMag.quantite + VALUES(quantite) > 0,
        (GREATEST(StockMag.quantite, 0) * StockMag.prixAchatMoy + VALUES(quantite) * VALUES(prixAchatMoy))
          / (GREATEST(StockMag.quantite, 0) + VALUES(quantite)), StockMag.prixAchatMoy),
      quantite = StockMag.quantite + VALUES(quantite);
  END IF;
  IF updatePA THEN
    UPDATE Article a JOIN LigneLivr l ON l.idArt = a.id SET a.dernierPA = l.prixAchat WHERE l.idLivr = idBL;
  END IF;
  SET RETURN_VALUE = 0;
END$$

-- Purchase statistics of the note's lines, one per line (idLigneBL) with the line's quantity, for a
-- delivery and a return alike: for the note's store, or with applyMagDest for the receiving store
-- (idFourn). clientMode: the cost is the sender's purchase price.
CREATE PROCEDURE AddStatAFromBL(IN idBL INT, IN sortieStock TINYINT(1), IN clientMode TINYINT(1),
  IN applyMagDest TINYINT(1), OUT RETURN_VALUE INT)
BEGIN
  INSERT INTO StatAchat (idMag, idArt, idMod, idCoul, idTail, idLong, `date`, prixAchat, prixVente, quantite, idLigneBL)
    SELECT IF(applyMagDest, b.idFourn, b.idMag), l.idArt, a.idMod, a.idCoul, a.idTail, a.idLong, b.dateLivr,
      IF(clientMode, COALESCE(l.prixAchatExpediteur, l.prixAchat), l.prixAchat), l.prixVente,
      l.quantite, l.id
    FROM LigneLivr l JOIN LivraisonRetour b ON b.id = l.idLivr JOIN Article a ON a.id = l.idArt
    WHERE l.idLivr = idBL;
  SET RETURN_VALUE = 0;
END$$

-- Sales statistics of the note's store: a stock out is a sale, a stock in a returned sale.
CREATE PROCEDURE AddStatVFromBL(IN idBL INT, IN sortieStock TINYINT(1), OUT RETURN_VALUE INT)
BEGIN
  INSERT INTO StatVente (idMag, idArt, idMod, idCoul, idTail, idLong, `date`, prixAchat, prixVente, quantite, idLigneBL)
    SELECT b.idMag, l.idArt, a.idMod, a.idCoul, a.idTail, a.idLong, b.dateLivr, l.prixAchat, l.prixVente,
      IF(sortieStock, l.quantite, -l.quantite), l.id
    FROM LigneLivr l JOIN LivraisonRetour b ON b.id = l.idLivr JOIN Article a ON a.id = l.idArt
    WHERE l.idLivr = idBL;
  SET RETURN_VALUE = 0;
END$$

-- The quantities delivered by the note are no longer to deliver on its order.
CREATE PROCEDURE UpdateLignesBCFromBL(IN idBL INT, OUT RETURN_VALUE INT)
BEGIN
  UPDATE LigneCom lc
    JOIN LivraisonRetour b ON b.idCom = lc.idCom
    JOIN (SELECT l.idArt, SUM(l.quantite) AS q FROM LigneLivr l WHERE l.idLivr = idBL GROUP BY l.idArt) d ON d.idArt = lc.idArt
    SET lc.quantiteRest = GREATEST(lc.quantiteRest - d.q, 0)
    WHERE b.id = idBL;
  SET RETURN_VALUE = 0;
END$$

-- Takes qte units of the article out of the store's stock (a negative qte puts them back).
CREATE PROCEDURE UpdateStockQteArt(IN idMag INT, IN idArt BIGINT, IN qte INT, OUT RETURN_VALUE INT)
BEGIN
  INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, prixVente, PVSolde, alarm1, alarm2, alarm3)
    VALUES (idArt, idMag, -qte, COALESCE((SELECT a.dernierPA FROM Article a WHERE a.id = idArt), 0), 0, 0, 0, 0, 0)
  ON DUPLICATE KEY UPDATE quantite = StockMag.quantite - qte;
  SET RETURN_VALUE = 0;
END$$

-- Description of an article, found by its id, or by its EAN code when the id is NULL.
-- Returns 0, or 1 when there is no such article.
CREATE PROCEDURE GetArtGeneralInfo(INOUT idArt BIGINT, INOUT codeEAN VARCHAR(15), INOUT nomFourn VARCHAR(32),
  INOUT nomMod VARCHAR(25), INOUT nomSCat VARCHAR(50), INOUT nomCat VARCHAR(50), INOUT couleur VARCHAR(25),
  INOUT taille VARCHAR(10), INOUT longueur VARCHAR(10), OUT RETURN_VALUE INT)
BEGIN
  DECLARE found BIGINT DEFAULT NULL;
  SELECT a.id, a.codeB_EAN, f.raison_sociale, m.nom, s.nom, c.nom, co.nom, t.nom, lg.nom
    INTO found, codeEAN, nomFourn, nomMod, nomSCat, nomCat, couleur, taille, longueur
    FROM Article a
    JOIN Model m ON m.id = a.idMod
    JOIN FournMag f ON f.id = m.idFourn
    JOIN SousCategorie s ON s.id = m.idSCat
    JOIN Categorie c ON c.id = s.idCat
    JOIN couleur co ON co.id = a.idCoul
    JOIN Taille t ON t.id = a.idTail
    LEFT JOIN Longueur lg ON lg.id = a.idLong
    WHERE a.id = idArt OR (idArt IS NULL AND a.codeB_EAN = codeEAN)
    LIMIT 1;
  SET idArt = found;
  SET RETURN_VALUE = IF(found IS NULL, 1, 0);
END$$

DELIMITER ;
