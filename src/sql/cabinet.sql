-- Base d'un cabinet (MariaDB) : les collaborateurs et les paramètres, lus par Form1.CheckUtlisateur.
CREATE TABLE IF NOT EXISTS Collaborateurs (
  Login VARCHAR(100),
  Password VARCHAR(100),
  Actif CHAR(1)
);

CREATE TABLE IF NOT EXISTS Parameters (
  Param VARCHAR(100),
  Valeur TEXT
);
