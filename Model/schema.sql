-- The database manipularBio reads and writes, with the user of the "DpaRep" connection string
-- in src/App.config. Run as the server's root: mariadb < Model/schema.sql
CREATE DATABASE IF NOT EXISTS dparep;
CREATE USER IF NOT EXISTS 'dparep'@'localhost' IDENTIFIED BY 'dparep';
GRANT ALL ON dparep.* TO 'dparep'@'localhost';
USE dparep;

CREATE TABLE IF NOT EXISTS colaboradores (
    codInterno INT NOT NULL PRIMARY KEY,
    nome VARCHAR(100) NOT NULL
);

CREATE TABLE IF NOT EXISTS biometrias (
    id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    codInternoColaboradores INT NOT NULL,
    tipoBio INT NOT NULL,
    biometria TEXT NOT NULL,
    dataAtualizacao DATE NOT NULL,
    FOREIGN KEY (codInternoColaboradores) REFERENCES colaboradores (codInterno)
);

-- One row for each clock the employee is registered in; statusEnvioBiometria 'S' asks for the
-- employee's fingerprints to be sent to that clock.
CREATE TABLE IF NOT EXISTS colaboradoresEquipamento (
    id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    codInternoColaboradores INT NOT NULL,
    codEquipamento INT NOT NULL,
    statusEnvioBiometria CHAR(1) NOT NULL DEFAULT 'N',
    dataAtualizacao DATE,
    FOREIGN KEY (codInternoColaboradores) REFERENCES colaboradores (codInterno)
);
