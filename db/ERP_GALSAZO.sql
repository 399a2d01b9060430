-- ERP_GALSAZO: the group's branches and their people, and the alltrim helper function.
CREATE TABLE Sucursales (
    sucursal char(7) NOT NULL PRIMARY KEY,
    centro_distribucion varchar(5) NOT NULL,
    nombre_sucursal varchar(60) NOT NULL
);
GO
CREATE TABLE Personal (
    Persona int NOT NULL PRIMARY KEY,
    Nombre varchar(80) NOT NULL,
    Sucursal char(7) NOT NULL REFERENCES Sucursales (sucursal)
);
GO
CREATE FUNCTION dbo.alltrim(@cTexto varchar(8000)) RETURNS varchar(8000) AS
BEGIN
    RETURN LTRIM(RTRIM(@cTexto))
END
GO
