-- Stand-in for the host's service tables (MariaDB, database dbo): the operations log written by
-- Utils.LogOperation and listed by frmOperations, and the payments of the sale tickets written by
-- DataInterface.cSales. Not the host's scripts.

CREATE TABLE Operations (
  id INT AUTO_INCREMENT PRIMARY KEY,
  dateOp DATETIME NOT NULL,
  idMag INT NOT NULL,
  texte VARCHAR(1000) NOT NULL,
  montant DOUBLE NOT NULL,
  quantite INT NOT NULL,
  typeOp INT NOT NULL,
  idBon INT NOT NULL,
  flag1 BIT NOT NULL,
  flag2 BIT NOT NULL
);

-- type: DataInterface.PaymentType (0 cash, 1 card, 2 cheque); libelle: card name or "Chèque".
CREATE TABLE TicketPaiement (
  id INT AUTO_INCREMENT PRIMARY KEY,
  idTicket INT NOT NULL,
  type INT NOT NULL,
  libelle VARCHAR(50) NULL,
  montant DECIMAL(19,2) NOT NULL,
  KEY (idTicket)
);
