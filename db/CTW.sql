-- CTW: the pólizas the ERP generates for the three companies (Empresa 'CEN', 'PELRATRA', 'CEN2'),
-- their lines, their posting status (set 1; CEN2 uses set 2), and the ledger accounts per branch or person.
CREATE TABLE Polizas (
    Poliza int NOT NULL PRIMARY KEY,
    Empresa varchar(10) NOT NULL,
    Sucursal char(7) NOT NULL,
    Definicion int NOT NULL,
    Fecha datetime NOT NULL,
    Tipo int NOT NULL,
    Concepto varchar(100) NOT NULL,
    Posteable bit NOT NULL DEFAULT 1,
    Descuadrada bit NOT NULL DEFAULT 0,
    Estado_Actual varchar(30) NULL,
    fecha_Posteo datetime NULL,
    Mensaje_Posteo varchar(250) NULL,
    Numero_Exportado float NULL,
    Estado_Actual2 varchar(30) NULL,
    fecha_Posteo2 datetime NULL,
    Mensaje_Posteo2 varchar(250) NULL,
    Numero_Exportado2 float NULL
);
GO
CREATE TABLE Polizas_Detalle (
    Poliza int NOT NULL REFERENCES Polizas (Poliza),
    Renglon int NOT NULL,
    Fecha datetime NOT NULL,
    Cuenta varchar(30) NOT NULL,
    Concepto varchar(100) NOT NULL,
    Cargos float NOT NULL DEFAULT 0,
    Abonos float NOT NULL DEFAULT 0,
    PRIMARY KEY (Poliza, Renglon)
);
GO
CREATE TABLE cuentas_Contables (
    objeto_Contable int NOT NULL PRIMARY KEY,
    Nombre_Cuenta varchar(60) NOT NULL,
    Alcance_Cuenta varchar(10) NOT NULL -- 'Sucursal' or 'Personal'
);
GO
CREATE TABLE cuentas_Ctw (
    Folio int IDENTITY(1,1) PRIMARY KEY,
    Objeto_contable int NOT NULL,
    Nombre_Sucursal varchar(80) NULL,
    Sucursal char(7) NULL,
    Persona int NULL,
    Unidad_Negocio varchar(5) NULL,
    Numero_cuenta varchar(20) NULL
);
GO
CREATE PROCEDURE Consulta_Polizas_CEN @dFecha1 datetime, @dFecha2 datetime AS
SELECT p.Poliza AS poliza, p.Sucursal AS sucursal, p.Definicion AS definicion, p.Fecha AS fecha, p.Tipo AS tipo,
       p.Concepto AS concepto, p.Posteable, p.Numero_Exportado AS Consecutivo, p.Descuadrada AS [Poliza Descuadrada]
FROM Polizas p WHERE p.Empresa = 'CEN' AND p.Fecha BETWEEN @dFecha1 AND @dFecha2 ORDER BY p.Poliza;
SELECT d.Poliza AS poliza, d.Fecha AS fecha, d.Cuenta AS cuenta, d.Concepto AS concepto, d.Cargos, d.Abonos
FROM Polizas_Detalle d JOIN Polizas p ON p.Poliza = d.Poliza
WHERE p.Empresa = 'CEN' AND p.Fecha BETWEEN @dFecha1 AND @dFecha2 ORDER BY d.Poliza, d.Renglon;
GO
CREATE PROCEDURE Consulta_Polizas_Pelratra @dFecha1 datetime, @dFecha2 datetime AS
SELECT p.Poliza AS poliza, p.Sucursal AS sucursal, p.Definicion AS definicion, p.Fecha AS fecha, p.Tipo AS tipo,
       p.Concepto AS concepto, p.Posteable, p.Numero_Exportado AS Consecutivo, p.Descuadrada AS [Poliza Descuadrada]
FROM Polizas p WHERE p.Empresa = 'PELRATRA' AND p.Fecha BETWEEN @dFecha1 AND @dFecha2 ORDER BY p.Poliza;
SELECT d.Poliza AS poliza, d.Fecha AS fecha, d.Cuenta AS cuenta, d.Concepto AS concepto, d.Cargos, d.Abonos
FROM Polizas_Detalle d JOIN Polizas p ON p.Poliza = d.Poliza
WHERE p.Empresa = 'PELRATRA' AND p.Fecha BETWEEN @dFecha1 AND @dFecha2 ORDER BY d.Poliza, d.Renglon;
GO
CREATE PROCEDURE Consulta_Polizas_CEN2 @dFecha1 datetime, @dFecha2 datetime AS
SELECT p.Poliza AS poliza, p.Sucursal AS sucursal, p.Definicion AS definicion, p.Fecha AS fecha, p.Tipo AS tipo,
       p.Concepto AS concepto, p.Posteable, p.Numero_Exportado2 AS Consecutivo, p.Descuadrada AS [Poliza Descuadrada]
FROM Polizas p WHERE p.Empresa = 'CEN2' AND p.Fecha BETWEEN @dFecha1 AND @dFecha2 ORDER BY p.Poliza;
SELECT d.Poliza AS poliza, d.Fecha AS fecha, d.Cuenta AS cuenta, d.Concepto AS concepto, d.Cargos, d.Abonos
FROM Polizas_Detalle d JOIN Polizas p ON p.Poliza = d.Poliza
WHERE p.Empresa = 'CEN2' AND p.Fecha BETWEEN @dFecha1 AND @dFecha2 ORDER BY d.Poliza, d.Renglon;
GO
-- Replaces the unbalanced póliza of that branch/definition/dates by a balanced copy with a new
-- number: its lines plus one 'Ajuste por descuadre' line on the account of its first line.
CREATE PROCEDURE Genera_Polizas_Especifica_CTW @cSucursal char(7), @dFecha1 datetime, @dFecha2 datetime,
    @nDefinicion int, @nPoliza int OUTPUT AS
DECLARE @nVieja int, @nDif float;
SELECT @nVieja = MIN(Poliza) FROM Polizas
WHERE RTRIM(Sucursal) = RTRIM(@cSucursal) AND Definicion = @nDefinicion AND Fecha BETWEEN @dFecha1 AND @dFecha2 AND Descuadrada = 1;
SELECT @nPoliza = MAX(Poliza) + 1 FROM Polizas WHERE @nVieja IS NOT NULL;
SELECT @nDif = SUM(Cargos) - SUM(Abonos) FROM Polizas_Detalle WHERE Poliza = @nVieja;
INSERT INTO Polizas (Poliza, Empresa, Sucursal, Definicion, Fecha, Tipo, Concepto, Posteable, Descuadrada)
SELECT @nPoliza, Empresa, Sucursal, Definicion, Fecha, Tipo, Concepto, Posteable, 0 FROM Polizas WHERE Poliza = @nVieja;
INSERT INTO Polizas_Detalle (Poliza, Renglon, Fecha, Cuenta, Concepto, Cargos, Abonos)
SELECT @nPoliza, Renglon, Fecha, Cuenta, Concepto, Cargos, Abonos FROM Polizas_Detalle WHERE Poliza = @nVieja;
INSERT INTO Polizas_Detalle (Poliza, Renglon, Fecha, Cuenta, Concepto, Cargos, Abonos)
SELECT @nPoliza, (SELECT MAX(Renglon) FROM Polizas_Detalle WHERE Poliza = @nVieja) + 1, Fecha, Cuenta, 'Ajuste por descuadre',
       CASE WHEN @nDif < 0 THEN -@nDif ELSE 0 END, CASE WHEN @nDif > 0 THEN @nDif ELSE 0 END
FROM Polizas_Detalle WHERE Poliza = @nVieja AND ABS(@nDif) >= 0.005
  AND Renglon = (SELECT MIN(Renglon) FROM Polizas_Detalle WHERE Poliza = @nVieja);
DELETE FROM Polizas_Detalle WHERE Poliza = @nVieja;
DELETE FROM Polizas WHERE Poliza = @nVieja;
GO
-- One row per person, with that person's account for the object (Folio 0 and '' when none).
CREATE PROCEDURE Consulta_Cuentas_Contables @nObjeto_Contable int AS
SELECT p.Nombre AS [Nombre Personal], p.Persona, p.Sucursal, ISNULL(w.Folio, 0) AS Folio, s.centro_distribucion,
       ISNULL(w.Numero_cuenta, '') AS [Cuenta Contable]
FROM ERP_GALSAZO.dbo.Personal p
JOIN ERP_GALSAZO.dbo.Sucursales s ON s.sucursal = p.Sucursal
LEFT JOIN cuentas_Ctw w ON w.Persona = p.Persona AND w.Objeto_contable = @nObjeto_Contable
ORDER BY p.Nombre;
GO
