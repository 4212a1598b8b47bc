-- Base d'administration (MariaDB) : les comptes des cabinets, lus par Form1.GetConnexionData,
-- et le journal des installations, écrit par Form1.logIntoBaseDeDonneesAdmin.
CREATE TABLE IF NOT EXISTS Dossiers (
  IdDossier INT AUTO_INCREMENT PRIMARY KEY,
  Nom VARCHAR(100),
  NumeroDossier VARCHAR(50),
  ChampPerso1 VARCHAR(255),
  ChampPerso2 VARCHAR(255),
  ChampPerso3 VARCHAR(255),
  ChampPerso6 VARCHAR(255)
);

CREATE TABLE IF NOT EXISTS Install_Log (
  NomServeur VARCHAR(255),
  NomBaseDeDonnees VARCHAR(255),
  NomProgramme VARCHAR(100),
  NomOperation VARCHAR(100),
  MessageRetour TEXT
);
