-- Sample data for the host shell (stubs/services.sh --sample): a depot (id 1, the shell's IdDepot),
-- three partner stores with their carriers, one supplier, a small catalogue with depot stock, two
-- supplier delivery notes, a parcel, two internal orders and a few till receipts. Tests make their own rows.
-- Rows with id 0 are the host's "none" entries that the module filters out (id <> 0).
SET sql_mode = CONCAT(@@sql_mode, ',NO_AUTO_VALUE_ON_ZERO');

-- FournMag.type: 1 supplier, 2 partner store (fType).
INSERT INTO FournMag (id, type, raison_sociale, ville, initiales) VALUES
  (0, 0, '(aucun)', NULL, NULL),
  (1, 2, 'Dépôt central', 'Roubaix', 'DEP'),
  (2, 2, 'Boutique Lyon', 'Lyon', 'LYO'),
  (3, 2, 'Boutique Lille', 'Lille', 'LIL'),
  (4, 2, 'Boutique Nantes', 'Nantes', 'NAN'),
  (5, 1, 'Tissages du Nord', 'Tourcoing', 'TDN');

INSERT INTO MS_Transport (id, transporteur, contrat) VALUES
  (1, 'Colissimo', 'CLS-0001'),
  (2, 'Chronopost', 'CHR-0002');

INSERT INTO MS_Mag (idMag, CodePays, Ordre, CommandeAuto, idTransport) VALUES
  (2, 'FR', 1, 1, 1),
  (3, 'FR', 2, 1, 2),
  (4, 'FR', 3, 0, 1);

INSERT INTO Categorie (id, nom, IdTva) VALUES
  (0, '(aucune)', 1),
  (1, 'Vêtements', 1),
  (2, 'Accessoires', 1);

INSERT INTO MS_Categorie (idCat, poids, longueur, largeur, hauteur) VALUES
  (1, 300, 30, 25, 5),
  (2, 150, 20, 10, 5);

INSERT INTO SousCategorie (id, nom, idCat) VALUES
  (1, 'Chemises', 1),
  (2, 'Pantalons', 1),
  (3, 'Ceintures', 2);

INSERT INTO Model (id, nom, idSCat, idFourn, idGri1, visible) VALUES
  (1, 'Chemise Oxford', 1, 5, 1, 1),
  (2, 'Pantalon Chino', 2, 5, 1, 1),
  (3, 'Ceinture Cuir', 3, 5, 2, 1);

INSERT INTO couleur (id, nom) VALUES (1, 'Blanc'), (2, 'Bleu'), (3, 'Noir');

INSERT INTO Taille (id, nom) VALUES (1, 'S'), (2, 'M'), (3, 'L'), (4, 'TU');

INSERT INTO Article (id, idMod, idCoul, idTail, dernierPA, codeB_EAN, visible) VALUES
  (1, 1, 1, 1, 12.50, '3760000000011', 1),
  (2, 1, 1, 2, 12.50, '3760000000028', 1),
  (3, 1, 1, 3, 12.50, '3760000000035', 1),
  (4, 1, 2, 1, 12.50, '3760000000042', 1),
  (5, 1, 2, 2, 12.50, '3760000000059', 1),
  (6, 1, 2, 3, 12.50, '3760000000066', 1),
  (7, 2, 3, 1, 18.00, '3760000000073', 1),
  (8, 2, 3, 2, 18.00, '3760000000080', 1),
  (9, 2, 3, 3, 18.00, '3760000000097', 1),
  (10, 3, 3, 4, 9.00, '3760000000103', 1);

-- A parcel (its code is a placeholder article's, as MS_CreateArticleBidon makes them): Chemise Oxford
-- Blanc, 1 S + 2 M + 1 L, 4 parcels at the warehouse.
INSERT INTO Article (id, idMod, idCoul, idTail, dernierPA, visible) VALUES (11, 0, 0, 0, 0, 0);
INSERT INTO MS_Colis (id, idMod, idCoul, quantite, qttImmo) VALUES (11, 1, 1, 4, 0);
INSERT INTO MS_ColisDetail (idColis, idArt, qtt) VALUES (11, 1, 1), (11, 2, 2), (11, 3, 1);

-- Depot stock, and some stock in the stores.
INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, prixVente, PVSolde, alarm1, alarm2, alarm3) VALUES
  (1, 1, 40, 12.50, 29.90, 0, 5, 0, 0), (2, 1, 60, 12.50, 29.90, 0, 5, 0, 0), (3, 1, 40, 12.50, 29.90, 0, 5, 0, 0),
  (4, 1, 30, 12.50, 29.90, 0, 5, 0, 0), (5, 1, 45, 12.50, 29.90, 0, 5, 0, 0), (6, 1, 30, 12.50, 29.90, 0, 5, 0, 0),
  (7, 1, 24, 18.00, 39.90, 0, 4, 0, 0), (8, 1, 36, 18.00, 39.90, 0, 4, 0, 0), (9, 1, 24, 18.00, 39.90, 0, 4, 0, 0),
  (10, 1, 80, 9.00, 19.90, 0, 10, 0, 0),
  (1, 2, 3, 12.50, 29.90, 0, 2, 0, 0), (2, 2, 4, 12.50, 29.90, 0, 2, 0, 0), (8, 2, 2, 18.00, 39.90, 0, 2, 0, 0),
  (2, 3, 5, 12.50, 29.90, 0, 2, 0, 0), (10, 3, 6, 9.00, 19.90, 0, 3, 0, 0),
  (5, 4, 2, 12.50, 29.90, 0, 2, 0, 0);

INSERT INTO Critere (id, nom) VALUES (1, 'Coton'), (2, 'Été'), (3, 'Cuir');
INSERT INTO mod_crit (idMod, idCrit) VALUES (1, 1), (1, 2), (2, 1), (3, 3);

-- Supplier delivery to the depot (type 1) and a return to the supplier (type 2), in stock and not yet
-- announced to the warehouse (pointe 0).
INSERT INTO LivraisonRetour (id, type, idMag, idFourn, numero, dateLivr, pointe, obs, tempo) VALUES
  (1, 1, 1, 5, 'BL0001', NOW() - INTERVAL 2 DAY, 0, 'Livraison fournisseur', 0),
  (2, 2, 1, 5, 'BR0001', NOW() - INTERVAL 1 DAY, 0, 'Retour fournisseur', 0);

INSERT INTO LigneLivr (idLivr, idArt, quantite, prixAchat, prixVente, prixAchatExpediteur) VALUES
  (1, 1, 12, 12.50, 29.90, NULL), (1, 2, 24, 12.50, 29.90, NULL), (1, 3, 12, 12.50, 29.90, NULL),
  (1, 4, 6, 12.50, 29.90, NULL), (1, 5, 12, 12.50, 29.90, NULL), (1, 6, 6, 12.50, 29.90, NULL),
  (1, 10, 20, 9.00, 19.90, NULL),
  (2, 7, 2, 18.00, 39.90, NULL), (2, 8, 1, 18.00, 39.90, NULL);

INSERT INTO StatAchat (idMag, idArt, idMod, idCoul, idTail, `date`, prixAchat, prixVente, quantite, idLigneBL)
  SELECT b.idMag, l.idArt, a.idMod, a.idCoul, a.idTail, b.dateLivr, l.prixAchat, l.prixVente,
    l.quantite, l.id
  FROM LigneLivr l JOIN LivraisonRetour b ON b.id = l.idLivr JOIN Article a ON a.id = l.idArt;

-- Internal orders from the depot (idMag) to stores (idFourn), to be sent to the warehouse.
INSERT INTO Commande (id, idMag, idFourn, numero, dateCom, obs, etat, tempo) VALUES
  (1, 1, 2, 'BCI0001', NOW(), 'Réassort Lyon', 0, 0),
  (2, 1, 3, 'BCI0002', NOW(), 'Réassort Lille', 0, 0);

INSERT INTO LigneCom (idCom, idArt, quantiteCom, quantiteRest, prixAchat, prixVente, prixAchatExpediteur) VALUES
  (1, 2, 4, 4, 12.50, 29.90, 12.50), (1, 5, 2, 2, 12.50, 29.90, 12.50), (1, 8, 2, 2, 18.00, 39.90, 18.00),
  (2, 2, 3, 3, 12.50, 29.90, 12.50), (2, 10, 5, 5, 9.00, 19.90, 9.00);

-- One till per store and yesterday's receipts.
INSERT INTO Caisse (id, idMag) VALUES (1, 2), (2, 3), (3, 4);

INSERT INTO Ticket (id, idCaisse, idVendeur, montant, heure) VALUES
  (1, 1, 0, 89.70, NOW() - INTERVAL 1 DAY),
  (2, 2, 0, 59.70, NOW() - INTERVAL 1 DAY);

INSERT INTO TicketLigne (idTicket, idArticle, pVente, TVA, pAchat, quantite) VALUES
  (1, 2, 29.90, 20, 12.50, 2), (1, 5, 29.90, 20, 12.50, 1),
  (2, 2, 29.90, 20, 12.50, 1), (2, 10, 19.90, 20, 9.00, 1);
