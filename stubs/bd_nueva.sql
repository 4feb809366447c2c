-- Sample new database (NAME.ACCDB): its own tables and rows. The terminal is disco & procesador
-- of Informes.accdb.
create table Traducciones (idioma TEXT, castellano TEXT, traduccion TEXT);
create table Impresoras (identificador TEXT, nombre TEXT);
create table Incidencias (Fecha TEXT, Hora TEXT, Cod_Incidencia INT, Tabla TEXT, CodTabla TEXT, Dato1 TEXT, Dato1_Anterior TEXT,
    Dato1_Nuevo TEXT, Dato2 TEXT, Dato2_Anterior TEXT, Dato2_Nuevo TEXT, Dato3 TEXT, Dato3_Anterior TEXT, Dato3_Nuevo TEXT,
    TextoLibreIncidencia TEXT, codEmpleado_Autor LONG);
insert into Opciones values ('Catalan', '2', '');
insert into Opciones_terminal values ('HD-5678CPU-1234', 7, 1152, 864, '');
insert into FormaPago values (1, 'Efectivo', 0, 1, 0, ''), (2, 'Tarjeta', 0, 2, 0, '');
-- Scheme 7, colours as ARGB integers: bars, focus, text box, highlight, letters.
insert into Colores values (7, -16744320, -256, -1, -32768, -128);
insert into Traducciones values ('Catalan', 'Salir', 'Sortir'), ('Catalan', 'Aceptar', 'Acceptar'),
    ('Catalan', 'Impresoras del terminal', 'Impressores del terminal');
