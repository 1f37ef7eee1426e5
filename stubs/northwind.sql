-- Northwind sample database of the SQL Server stand-in (stubs/): only what CriarBancoDados reads,
-- the table Employees, with a few made-up employees. Loaded into MariaDB by stubs/start.sh.
DROP DATABASE IF EXISTS Northwind;
CREATE DATABASE Northwind;
CREATE TABLE Northwind.Employees (
  EmployeeID INT NOT NULL PRIMARY KEY,
  LastName NVARCHAR(20) NOT NULL,
  FirstName NVARCHAR(10) NOT NULL,
  Address NVARCHAR(60) NULL
);
INSERT INTO Northwind.Employees (EmployeeID, LastName, FirstName, Address) VALUES
  (1, 'Almeida', 'Beatriz', 'Rua das Flores, 12'),
  (2, 'Carvalho', 'Diego', 'Avenida Central, 450'),
  (3, 'Ferreira', 'Helena', 'Travessa do Sol, 7'),
  (4, 'Moura', 'Otávio', 'Praça da Sé, 33');
