-- Esquema de la base (MariaDB con sql_mode=MSSQL). Cada tabla lleva las columnas de auditoría que
-- escribe la capa de datos; cada view_<tabla> expone la tabla y sus columnas unidas como <tabla>_<columna>.

create table gen_empresa (
  id int auto_increment primary key, codigo varchar(10) not null, empresa varchar(200) not null, id_padre int null,
  eid varchar(10), uid varchar(64), id_usuario_creo int, fecha_creo datetime, id_usuario_modifico int, fecha_modifico datetime, active tinyint(1) not null default 1
);

create table gen_config (
  id int auto_increment primary key, config varchar(100) not null, modulo varchar(50) not null, valor varchar(4000), descripcion varchar(500),
  eid varchar(10), uid varchar(64), id_usuario_creo int, fecha_creo datetime, id_usuario_modifico int, fecha_modifico datetime, active tinyint(1) not null default 1
);

create table seg_perfil (
  id int auto_increment primary key, perfil varchar(100) not null,
  eid varchar(10), uid varchar(64), id_usuario_creo int, fecha_creo datetime, id_usuario_modifico int, fecha_modifico datetime, active tinyint(1) not null default 1
);

create table seg_usuario (
  id int auto_increment primary key, usuario varchar(100) not null, clave varchar(200) not null, nombre varchar(200), email varchar(200),
  id_perfil int not null, cambiarClave tinyint(1) not null default 0,
  eid varchar(10), uid varchar(64), id_usuario_creo int, fecha_creo datetime, id_usuario_modifico int, fecha_modifico datetime, active tinyint(1) not null default 1,
  unique key uk_seg_usuario_usuario (usuario)
);

create table seg_sesion (
  id int auto_increment primary key, sesion varchar(100) not null, fecha_cierre datetime,
  eid varchar(10), uid varchar(64), id_usuario_creo int, fecha_creo datetime, id_usuario_modifico int, fecha_modifico datetime, active tinyint(1) not null default 1
);

create table seg_preferencia (
  id int auto_increment primary key, preferencia varchar(100) not null, valor varchar(4000),
  eid varchar(10), uid varchar(64), id_usuario_creo int, fecha_creo datetime, id_usuario_modifico int, fecha_modifico datetime, active tinyint(1) not null default 1
);

-- Pantallas, pestañas, popups y acciones que el código carga por nombre (id_tipoFuncionalidad 1 = pantalla del menú).
create table gui_funcionalidad (
  id int auto_increment primary key, nombre varchar(200) not null, nombreControl varchar(200), url varchar(500),
  id_tipoFuncionalidad int not null default 1, id_padre int null, orden int not null default 0,
  eid varchar(10), uid varchar(64), id_usuario_creo int, fecha_creo datetime, id_usuario_modifico int, fecha_modifico datetime, active tinyint(1) not null default 1
);

-- Permisos de un perfil sobre una funcionalidad: acciones permitidas separadas por comas (crear, editar, eliminar ...);
-- perfil_funcionalidad guarda la URL de los sitios enlazados.
create table seg_perfil_funcionalidad (
  id int auto_increment primary key, id_perfil int not null, id_funcionalidad int not null, perfil_funcionalidad varchar(500),
  acciones varchar(1000) not null default '',
  eid varchar(10), uid varchar(64), id_usuario_creo int, fecha_creo datetime, id_usuario_modifico int, fecha_modifico datetime, active tinyint(1) not null default 1
);

create view view_gen_empresa as select t.* from gen_empresa t;
create view view_gen_config as select t.* from gen_config t;
create view view_seg_perfil as select t.* from seg_perfil t;
create view view_seg_usuario as
  select t.*, p.perfil as seg_perfil_perfil from seg_usuario t left join seg_perfil p on p.id = t.id_perfil;
create view view_seg_sesion as
  select t.*, u.usuario as seg_usuario_usuario from seg_sesion t left join seg_usuario u on u.id = t.id_usuario_creo;
create view view_seg_preferencia as select t.* from seg_preferencia t;
create view view_gui_funcionalidad as select t.* from gui_funcionalidad t;
create view view_seg_perfil_funcionalidad as
  select t.*, p.perfil as seg_perfil_perfil, f.nombre as gui_funcionalidad_nombre, f.nombreControl as gui_funcionalidad_nombreControl,
         f.url as gui_funcionalidad_url, f.id_tipoFuncionalidad as gui_funcionalidad_id_tipoFuncionalidad, f.orden as gui_funcionalidad_orden
  from seg_perfil_funcionalidad t left join seg_perfil p on p.id = t.id_perfil left join gui_funcionalidad f on f.id = t.id_funcionalidad;
