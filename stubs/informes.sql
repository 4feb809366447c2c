-- Sample Informes.accdb: list1 is the terminal's processor, list2 its disk.
create table listadostemporal (list1 TEXT, list2 TEXT);
insert into listadostemporal values ('CPU-1234', 'HD-5678');
