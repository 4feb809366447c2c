-- Sample new database (NAME.ACCDB): its own tables and rows. The terminal is disco & procesador
-- of Informes.accdb.
create table Traducciones (idioma TEXT, castellano TEXT, traduccion TEXT);
create table Impresoras (identificador TEXT, nombre TEXT);
insert into Opciones values ('Catalan', '2', '');
insert into Opciones_terminal values ('HD-5678CPU-1234', 7, 1152, 864, '');
insert into FormaPago values (1, 'Efectivo', 0, 1, 0, ''), (2, 'Tarjeta', 0, 2, 0, '');
-- Scheme 7, colours as ARGB integers: bars, focus, text box, highlight, letters.
insert into Colores values (7, -16744320, -256, -1, -32768, -128);
insert into Traducciones values ('Catalan', 'Salir', 'Sortir'), ('Catalan', 'Aceptar', 'Acceptar'),
    ('Catalan', 'Impresoras del terminal', 'Impressores del terminal');
