-- Tablas y vistas que usan las páginas generales (inicio y sus bloques, cambiarClave, formNuevo, ayuda, correo,
-- consola SQL) mientras el esquema completo no las tenga: cada una sólo se crea si falta, y las vistas que ya
-- existían se rehacen con las columnas agregadas.

create table if not exists gui_bloqueHome (
  id int auto_increment primary key, bloqueHome varchar(100) not null, nombreControl varchar(200), urlBusqueda varchar(500), urlNuevo varchar(500),
  colorModulo varchar(50), filtro varchar(2000) not null default '', esGenerico tinyint(1) not null default 0, actualizacion tinyint(1) not null default 0, orden int not null default 0,
  eid varchar(10), uid varchar(64), id_usuario_creo int, fecha_creo datetime, id_usuario_modifico int, fecha_modifico datetime, active tinyint(1) not null default 1
);
create table if not exists gui_detalleBloqueHome (
  id int auto_increment primary key, id_bloqueHome int not null, detalleBloqueHome varchar(200) not null, detalleBloqueHome_codigo varchar(500) not null default '',
  tipoCampo int not null default 1, tipoBloqueHome int not null default 1, estrategiaFecha int not null default 0, itemsTab int not null default 0, ordenResultados int not null default 0, orden int not null default 0,
  eid varchar(10), uid varchar(64), id_usuario_creo int, fecha_creo datetime, id_usuario_modifico int, fecha_modifico datetime, active tinyint(1) not null default 1
);
create table if not exists seg_perfil_bloqueHome (
  id int auto_increment primary key, id_perfil int not null, id_bloqueHome int not null,
  eid varchar(10), uid varchar(64), id_usuario_creo int, fecha_creo datetime, id_usuario_modifico int, fecha_modifico datetime, active tinyint(1) not null default 1
);
create table if not exists gui_ayuda (
  id int auto_increment primary key, ayuda varchar(200) not null, ayuda_codigo varchar(200) not null default '',
  eid varchar(10), uid varchar(64), id_usuario_creo int, fecha_creo datetime, id_usuario_modifico int, fecha_modifico datetime, active tinyint(1) not null default 1
);
create table if not exists seg_cargo (
  id int auto_increment primary key, cargo varchar(100) not null, esTecnico tinyint(1) not null default 0,
  eid varchar(10), uid varchar(64), id_usuario_creo int, fecha_creo datetime, id_usuario_modifico int, fecha_modifico datetime, active tinyint(1) not null default 1
);
create table if not exists seg_grupo (
  id int auto_increment primary key, grupo varchar(100) not null,
  eid varchar(10), uid varchar(64), id_usuario_creo int, fecha_creo datetime, id_usuario_modifico int, fecha_modifico datetime, active tinyint(1) not null default 1
);
create table if not exists gen_zona (
  id int auto_increment primary key, zona varchar(100) not null, zona_codigo varchar(50) not null default '', nivel int not null default 0,
  eid varchar(10), uid varchar(64), id_usuario_creo int, fecha_creo datetime, id_usuario_modifico int, fecha_modifico datetime, active tinyint(1) not null default 1
);
create table if not exists ter_contacto (
  id int auto_increment primary key, id_tercero int, id_usuario int, contacto varchar(200) not null, email varchar(200), telefono varchar(50), codigoacceso varchar(50) not null default '',
  eid varchar(10), uid varchar(64), id_usuario_creo int, fecha_creo datetime, id_usuario_modifico int, fecha_modifico datetime, active tinyint(1) not null default 1
);
create table if not exists doc_documento (
  id int auto_increment primary key, id_tipodocumento int not null default 0, prefijo varchar(20) not null default '', documento_numero int not null default 0, documento varchar(500),
  eid varchar(10), uid varchar(64), id_usuario_creo int, fecha_creo datetime, id_usuario_modifico int, fecha_modifico datetime, active tinyint(1) not null default 1
);
create table if not exists doc_documentoComentario (
  id int auto_increment primary key, id_documento int, documentoComentario varchar(200), comentario varchar(4000), recordar tinyint(1) not null default 0,
  id_usuarioOriginal int, fechaOriginal datetime,
  eid varchar(10), uid varchar(64), id_usuario_creo int, fecha_creo datetime, id_usuario_modifico int, fecha_modifico datetime, active tinyint(1) not null default 1
);
create table if not exists gen_archivo (
  id int auto_increment primary key, tabla varchar(100) not null, idObjeto int not null, archivo varchar(300) not null, archivo_codigo varchar(100), archivoBinario longtext,
  descripcion varchar(500), esPrincipal tinyint(1) not null default 0,
  eid varchar(10), uid varchar(64), id_usuario_creo int, fecha_creo datetime, id_usuario_modifico int, fecha_modifico datetime, active tinyint(1) not null default 1
);

alter table seg_usuario add column if not exists usuario_codigo varchar(50), add column if not exists profesion varchar(200), add column if not exists direccion varchar(300),
  add column if not exists telefono varchar(50), add column if not exists identificacion varchar(50), add column if not exists sexo tinyint(1) not null default 0,
  add column if not exists id_cargo int, add column if not exists id_grupo int, add column if not exists id_zona int, add column if not exists fechaUltimoCambioClave_fh datetime;
alter table seg_perfil add column if not exists paraCliente tinyint(1) not null default 0, add column if not exists paraProveedor tinyint(1) not null default 0;
alter table gui_funcionalidad add column if not exists funcionalidad varchar(200), add column if not exists id_funcionalidad int not null default 0, add column if not exists nombreComando varchar(200);

create or replace view view_seg_usuario as
  select t.*, p.perfil as seg_perfil_perfil from seg_usuario t left join seg_perfil p on p.id = t.id_perfil;
create or replace view view_seg_perfil as select t.* from seg_perfil t;
create or replace view view_gui_funcionalidad as select t.* from gui_funcionalidad t;
create view if not exists view_gui_bloqueHome as select t.* from gui_bloqueHome t;
create view if not exists view_gui_detalleBloqueHome as
  select t.*, b.nombreControl as gui_bloqueHome_nombreControl, b.filtro as gui_bloqueHome_filtro from gui_detalleBloqueHome t left join gui_bloqueHome b on b.id = t.id_bloqueHome;
create view if not exists view_seg_perfil_bloqueHome as
  select t.*, b.bloqueHome as gui_bloqueHome_bloqueHome, b.nombreControl as gui_bloqueHome_nombreControl, b.urlBusqueda as gui_bloqueHome_urlBusqueda,
         b.urlNuevo as gui_bloqueHome_urlNuevo, b.colorModulo as gui_bloqueHome_colorModulo, b.filtro as gui_bloqueHome_filtro,
         b.esGenerico as gui_bloqueHome_esGenerico, b.orden as gui_bloqueHome_orden
  from seg_perfil_bloqueHome t join gui_bloqueHome b on b.id = t.id_bloqueHome and b.active = 1;
create view if not exists view_gui_ayuda as select t.* from gui_ayuda t;
create view if not exists view_seg_cargo as select t.* from seg_cargo t;
create view if not exists view_seg_grupo as select t.* from seg_grupo t;
create view if not exists view_gen_zona as select t.* from gen_zona t;
create view if not exists view_ter_contacto as select t.* from ter_contacto t;
create view if not exists view_doc_documento as select t.* from doc_documento t;
create view if not exists view_doc_documentoComentario as select t.* from doc_documentoComentario t;
create view if not exists view_gen_archivo as select t.* from gen_archivo t;

-- Catálogos de SQL Server que lee la consola SQL (035 query, "ver procedimiento"), sobre los de MariaDB.
create view if not exists view_sys_sql_modules as
  select r.routine_name as object_id, r.routine_definition as definition from information_schema.routines r where r.routine_schema = database();
create view if not exists view_sys_objects as
  select r.routine_name as object_id, if(r.routine_type = 'PROCEDURE', 'P', 'FN') as type from information_schema.routines r where r.routine_schema = database();
create function if not exists OBJECT_NAME(p_id varchar(200)) returns varchar(200) deterministic return p_id;
