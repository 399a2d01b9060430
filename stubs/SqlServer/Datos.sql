-- Stand-in sample data, loaded by the stand-in SqlServer at each start (SQLite syntax, all databases
-- attached). Dates are relative to today: Fecha holds a day offset first, turned into a date below.
BEGIN;
INSERT INTO erp_cie.Centros_Distribucion VALUES ('CUL', 'Centro Culiacan  '), ('MZT', '  Centro Mazatlan');
INSERT INTO ERP_GALSAZO.Sucursales VALUES ('CUL0001', 'CUL', 'Culiacan Centro'), ('CUL0002', 'CUL', 'Culiacan Norte'),
  ('CUL0003', 'CUL', 'Navolato'), ('MZT0001', 'MZT', 'Mazatlan Centro'), ('MZT0002', 'MZT', 'Mazatlan Playa');
INSERT INTO ERP_GALSAZO.Personal VALUES (101, 'Ana Lopez', 'CUL0001'), (102, 'Bruno Diaz', 'CUL0002'),
  (103, 'Carla Ruiz', 'MZT0001'), (104, 'Diego Sanchez', 'MZT0002');
INSERT INTO CTW.cuentas_Contables VALUES (1, 'Caja General ', 'Sucursal'), (2, 'Bancos', 'Sucursal'),
  (3, 'Ventas de Contado', 'Sucursal'), (10, 'Deudores Diversos', 'Personal'), (11, 'Anticipo de Sueldos', 'Personal');
INSERT INTO CTW.cuentas_Ctw (Objeto_contable, Nombre_Sucursal, Sucursal, Persona, Unidad_Negocio, Numero_cuenta) VALUES
  (1, 'Culiacan Centro', 'CUL0001', NULL, 'CUL', '11010010001'), (1, 'Culiacan Norte', 'CUL0002', NULL, 'CUL', '11010010002'),
  (2, 'Mazatlan Centro', 'MZT0001', NULL, 'MZT', '11020010001'), (10, 'Ana Lopez', 'CUL0001', 101, 'CUL', '11050010000101');
INSERT INTO CTW.Polizas (Poliza, Empresa, Sucursal, Definicion, Fecha, Tipo, Concepto, Posteable) VALUES
  (1001, 'CEN', 'CUL0001', 10, -2, 1, 'Ventas de contado', 1),
  (1002, 'CEN', 'CUL0002', 20, -1, 2, 'Pago a proveedores', 1),
  (1003, 'CEN', 'CUL0001', 30, 0, 3, 'Provision de nomina', 1),
  (1004, 'CEN', 'MZT0001', 10, 0, 1, 'Ventas a credito', 0),
  (2001, 'PELRATRA', 'MZT0001', 40, -2, 3, 'Prestamo a empleado', 1),
  (2002, 'PELRATRA', 'MZT0002', 41, -1, 1, 'Cobro de prestamos', 1),
  (2003, 'PELRATRA', 'CUL0003', 42, 0, 2, 'Pago de intereses', 1),
  (3001, 'CEN2', 'CUL0001', 50, -2, 1, 'Ingresos por servicios', 1),
  (3002, 'CEN2', 'CUL0002', 51, -1, 2, 'Gastos de viaje', 1),
  (3003, 'CEN2', 'MZT0001', 52, 0, 3, 'Depreciacion', 1),
  (3004, 'CEN2', 'MZT0002', 53, -1, 3, 'Ajuste de inventario', 0);
UPDATE CTW.Polizas SET Fecha = datetime('now', 'localtime', 'start of day', Fecha || ' day');
UPDATE CTW.Polizas SET Estado_Actual = 'Posteada', fecha_Posteo = Fecha, Mensaje_Posteo = 'Poliza generada', Numero_Exportado = 7 WHERE Poliza = 1003;
UPDATE CTW.Polizas SET Estado_Actual2 = 'Posteada', fecha_Posteo2 = Fecha, Mensaje_Posteo2 = 'Poliza generada', Numero_Exportado2 = 12 WHERE Poliza = 3003;
INSERT INTO CTW.Polizas_Detalle (Poliza, Renglon, Fecha, Cuenta, Concepto, Cargos, Abonos) VALUES
  (1001, 1, '', '11010010001', 'Cobro en caja', 1500, 0), (1001, 2, '', '41010010001', 'Venta', 0, 1293.1),
  (1001, 3, '', '21080010001', 'IVA trasladado', 0, 206.9),
  (1002, 1, '', '21010010002', 'Proveedor Aceros', 800, 0), (1002, 2, '', '11020010002', 'Transferencia', 0, 750),
  (1003, 1, '', '61010010001', 'Sueldos', 12000, 0), (1003, 2, '', '21050010001', 'Sueldos por pagar', 0, 10500),
  (1003, 3, '', '21060010001', 'ISR retenido', 0, 1500),
  (1004, 1, '', '11030010004', 'Clientes', 2320, 0), (1004, 2, '', '41010010004', 'Venta a credito', 0, 2320),
  (2001, 1, '', '11050010000103', 'Prestamo Carla Ruiz', 5000, 0), (2001, 2, '', '11020010001', 'Cheque', 0, 5000),
  (2002, 1, '', '11010010005', 'Abono recibido', 520, 0), (2002, 2, '', '11050010000104', 'Prestamo Diego Sanchez', 0, 500),
  (2003, 1, '', '71010010003', 'Intereses bancarios', 350.5, 0), (2003, 2, '', '11020010003', 'Cargo bancario', 0, 350.5),
  (3001, 1, '', '11010010001', 'Cobro de servicio', 900, 0), (3001, 2, '', '42010010001', 'Servicios', 0, 900),
  (3002, 1, '', '61020010002', 'Viaticos', 1200, 0), (3002, 2, '', '11050010000102', 'Anticipo Bruno Diaz', 0, 1000),
  (3002, 3, '', '11010010002', 'Caja', 0, 150),
  (3003, 1, '', '61030010004', 'Depreciacion mensual', 3000, 0), (3003, 2, '', '12020010004', 'Dep. acumulada', 0, 3000),
  (3004, 1, '', '51010010005', 'Merma', 410, 0), (3004, 2, '', '11040010005', 'Inventario', 0, 410);
UPDATE CTW.Polizas_Detalle SET Fecha = (SELECT p.Fecha FROM CTW.Polizas p WHERE p.Poliza = Polizas_Detalle.Poliza);
UPDATE CTW.Polizas SET Descuadrada = (SELECT abs(sum(d.Cargos) - sum(d.Abonos)) >= 0.005 FROM CTW.Polizas_Detalle d WHERE d.Poliza = Polizas.Poliza);
COMMIT;
