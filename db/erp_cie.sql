-- erp_cie: the ERP's company database; FrmCuentas.Trae_Centros lists its distribution centers.
CREATE TABLE Centros_Distribucion (
    Centro_Distribucion varchar(5) NOT NULL PRIMARY KEY,
    Nombre_Centro varchar(60) NOT NULL
);
GO
