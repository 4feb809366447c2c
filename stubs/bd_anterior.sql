-- Sample old database (NAME.mdb): the shop's data to migrate.
create table tarifas_antiguas (codigo INT, precio DOUBLE);
insert into tarifas_antiguas values (1, 9.5);
insert into relaciones_fijas values ('DiasCaducidadValeDescuento', '', -1), ('NombreTienda', 'Modas Lucia', 0);
insert into Opciones values ('Catalan', '', '');
insert into Opciones_terminal values ('HD-5678CPU-1234', 3, 800, 600, '');
insert into FormaPago values (1, 'Efectivo', 0, 1, 0, ''), (2, 'Tarjeta', 0, 2, 0, ''), (3, 'Cheque', 0, 3, 0, ''),
    (4, 'Transferencia', 0, 4, 0, ''), (5, 'Vale regalo', 0, 5, 0, ''), (6, 'Financiado', 12, 6, 0, '');
insert into vales_descuento values (1, 0, '31/12/2026', ''), (2, 1, '31/12/2026', '');
insert into Cabecera_factura_1 values (1, '01/12/2026', 45.5);
insert into Detalle_factura_1 values (1, 'Camisa', 1);
insert into clientes values (1, 'Ana Ruiz'), (2, 'Pedro Gil'), (3, 'Luisa Mora');
insert into productos values (1, 'Camisa', 29.9, 'Unidades', ''), (2, 'Pantalon', 39.9, 'Unidades', '');
insert into familias values (1, 'Camisas'), (2, 'Pantalones');
insert into cierre_caja values ('30/11/2026', 812.4);
insert into Colores values (3, 0, 0, 0, 0, 0);
insert into articulos_baja values (7);
insert into cabecera_factura values (1, 45.5);
insert into detalle_factura values (1, 'Camisa');
