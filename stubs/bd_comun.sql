-- Sample databases: the tables that the new (NAME.ACCDB) and the old (NAME.mdb) program share,
-- with the same columns in the same order, as the migration copies them with "select *".
create table relaciones_fijas (indice TEXT, datoa TEXT, daton LONG);
create table Opciones (idioma TEXT, cifras TEXT, tienda TEXT);
create table Opciones_terminal (identificador TEXT, id_color INT, ancho INT, alto INT, tienda TEXT);
create table FormaPago (codigo INT, nombre TEXT, codigocliente INT, posicion INT, borrar YESNO, tienda TEXT);
create table vales_descuento (codigo INT, estado INT, hasta TEXT, tienda TEXT);
create table Cabecera_factura_1 (numero INT, fecha TEXT, total DOUBLE);
create table Detalle_factura_1 (numero INT, producto TEXT, cantidad DOUBLE);
create table clientes (codigo INT, nombre TEXT);
create table productos (codigo INT, nombre TEXT, precio DOUBLE, unidadmedida TEXT, tienda TEXT);
create table familias (codigo INT, nombre TEXT);
create table cierre_caja (fecha TEXT, total DOUBLE);
create table Colores (id_color INT, barras INT, foco INT, textbox INT, resalto INT, letra INT);
create table articulos_baja (codigo INT);
create table cabecera_factura (numero INT, total DOUBLE);
create table detalle_factura (numero INT, producto TEXT);
