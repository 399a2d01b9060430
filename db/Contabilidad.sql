-- Each company's ledger (one database per company, named as the company): the pólizas that
-- the ledger SDK creates, with their lines, and the folio look-up that FrmMain.Proximo_Folio calls.
CREATE TABLE Polizas (
    Id int IDENTITY(1,1) PRIMARY KEY,
    Ejercicio int NOT NULL,
    Periodo int NOT NULL,
    Tipo int NOT NULL,
    Folio int NOT NULL,
    Fecha datetime NOT NULL,
    Concepto varchar(100) NOT NULL,
    CONSTRAINT UQ_Polizas_Folio UNIQUE (Ejercicio, Periodo, Tipo, Folio)
);
GO
CREATE TABLE Movimientos (
    IdPoliza int NOT NULL REFERENCES Polizas (Id),
    NumMovto int NOT NULL,
    Cuenta varchar(30) NOT NULL,
    Concepto varchar(100) NOT NULL,
    Cargo float NOT NULL,
    Abono float NOT NULL
);
GO
CREATE PROCEDURE Consulta_Proxima_Poliza @nEjercicio int, @nPeriodo int, @nTipo int, @nFolio int OUTPUT AS
SELECT @nFolio = ISNULL(MAX(Folio), 0) FROM Polizas WHERE Ejercicio = @nEjercicio AND Periodo = @nPeriodo AND Tipo = @nTipo;
GO
