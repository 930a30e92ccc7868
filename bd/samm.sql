-- Schema and seed data of the application's database.
drop schema public cascade;
create schema public;

create table gen_empresa (codigo text primary key, padre text);
create table seg_usuario (id int primary key, nombre text);
create table ort_motivocancelacion (id int primary key, motivocancelacion text);
create table ort_reportetecnico (id int primary key, cerrado int not null default 0);
create table cat_catalogo_equipo (id int primary key, id_familia int);
create table equ_equipo (id int primary key, id_catalogo_equipo int);
create table doc_documento_ot (id int primary key, id_equipo int);
create table ort_programacion (id int primary key, id_documento_ot int, id_reportetecnico int, id_usuario int,
  desde_fh timestamp, hasta_fh timestamp, id_motivocancelacion int not null default 0, comentario text not null default '', active int not null default 1);
create table equ_tipofalla (id int primary key, tipofalla text);
create table equ_falla (id int primary key, falla text, id_tipofalla int);
create view vequ_falla as select f.*, t.tipofalla as equ_tipofalla_tipofalla from equ_falla f join equ_tipofalla t on t.id = f.id_tipofalla;
create table equ_familia_falla (id_familia int, id_falla int, active int);
create table dis_evento (id serial primary key, id_falla int);
create table equ_trazabilidad (id serial primary key, id_reportetecnico int, id_documento int, id_equipo int, id_evento int);

insert into gen_empresa values ('grupo', null), ('samm', 'grupo');
insert into seg_usuario values (1, 'Ana Torres'), (2, 'Luis Pérez'), (3, 'Marta Ruiz');
insert into ort_motivocancelacion values (1, 'Equipo no disponible'), (2, 'Reprogramada');
insert into ort_reportetecnico values (1, 0), (2, 1), (3, 0), (4, 0);
insert into cat_catalogo_equipo values (1, 10), (2, 20);
insert into equ_equipo values (1, 1), (2, 2);
insert into doc_documento_ot values (1, 1), (2, 1);
insert into equ_tipofalla values (1, 'Eléctrica'), (2, 'Mecánica');
insert into equ_falla values (1, 'Cortocircuito', 1), (2, 'Fuga de aceite', 2), (3, 'Sobrecalentamiento', 1), (4, 'Rotura de correa', 2);
insert into equ_familia_falla values (10, 1, 1), (10, 2, 1), (10, 3, 0), (20, 4, 1);
insert into ort_programacion (id, id_documento_ot, id_reportetecnico, id_usuario, desde_fh, hasta_fh, id_motivocancelacion, active) values
  (1, 1, 1, 1, current_date - 1 + time '08:00', current_date - 1 + time '12:00', 0, 1),
  (2, 2, 2, 2, current_date - 1 + time '09:00', current_date - 1 + time '13:00', 0, 1),
  (3, 1, 1, 1, current_date - 1 + time '14:00', current_date - 1 + time '16:00', 0, 1),
  (4, 1, 1, 2, current_date - 10 + time '08:00', current_date - 10 + time '10:00', 0, 1),
  (5, 1, 1, 1, current_date - 1 + time '10:00', current_date - 1 + time '11:00', 0, 0),
  (6, 1, 1, 2, current_date - 1 + time '10:00', current_date - 1 + time '11:00', 1, 1),
  (7, 1, 1, 2, current_date - 1 + time '15:00', current_date - 1 + time '17:00', 0, 1),
  (8, 1, 1, 1, current_date - 1 + time '17:00', current_date - 1 + time '18:00', 0, 1),
  (9, 1, 1, 2, current_date - 1 + time '18:00', current_date - 1 + time '19:00', 0, 1),
  (10, 1, 3, 1, current_date - 30 + time '08:00', current_date - 30 + time '09:00', 0, 1),
  (11, 1, 4, 1, current_date - 30 + time '10:00', current_date - 30 + time '11:00', 0, 1);
insert into dis_evento (id_falla) values (1), (1), (2);
insert into equ_trazabilidad (id_reportetecnico, id_documento, id_equipo, id_evento) values (1, 1, 1, 1), (3, 1, 1, 2), (4, 1, 1, 3);
