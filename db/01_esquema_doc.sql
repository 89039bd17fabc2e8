-- Documentos (issue de documentos): lo que piden los formularios de documentos y de su configuración.

-- El flujo de documentos va de un subtipo (y estado) de origen a un subtipo de destino.
alter table [doc_flujoDocumento] add [id_subtipoDocumento_destino] int not null default 0;
-- Los atributos de un subtipo que el documento debe llevar.
alter table [doc_subtipoDocumento_atributo] add [obligatorio] tinyint(1) not null default 0;
-- El nombre del medio de una solicitud (la búsqueda de medios lo muestra).
alter table [doc_medioSolicitud] add [medioSolicitud] varchar(200);
create or replace view view_doc_medioSolicitud as select t.* from [doc_medioSolicitud] t;
-- Las listas de precios de una sucursal (formulario de sucursales).
alter table [ter_sucursal_listaprecio] add [id_listaprecio] int not null default 0;
create or replace view view_ter_sucursal_listaprecio as
  select t.*, j1.[codigorecursiva] as [ter_sucursal_codigorecursiva], j1.[contacto] as [ter_sucursal_contacto], j1.[Direccion] as [ter_sucursal_Direccion], j1.[Email] as [ter_sucursal_Email], j1.[Fax] as [ter_sucursal_Fax], j1.[id_estadoTercero] as [ter_sucursal_id_estadoTercero], j1.[id_tercero] as [ter_sucursal_id_tercero], j1.[id_usuario_asesor] as [ter_sucursal_id_usuario_asesor], j1.[id_usuario_tecnico] as [ter_sucursal_id_usuario_tecnico], j1.[id_zona] as [ter_sucursal_id_zona], j1.[paraAlquiler] as [ter_sucursal_paraAlquiler], j1.[paraSoporte] as [ter_sucursal_paraSoporte], j1.[paraVenta] as [ter_sucursal_paraVenta], j1.[sucursal] as [ter_sucursal_sucursal], j1.[sucursal_codigo] as [ter_sucursal_sucursal_codigo], j1.[telefono] as [ter_sucursal_telefono], j1.[sucursal] as [sucursal_aux]
  from [ter_sucursal_listaprecio] t
  left join [ter_sucursal] j1 on j1.id = t.[id_sucursal];

-- Taxonomía (control de taxonomía de las solicitudes y órdenes): el árbol y la ruta guardada de cada objeto.
create table [gen_taxonomia] (
  [id] int auto_increment primary key,
  [taxonomia] varchar(200),
  [id_padre] int null,
  [eid] varchar(10),
  [uid] varchar(64),
  [id_usuario_creo] int,
  [fecha_creo] datetime,
  [id_usuario_modifico] int,
  [fecha_modifico] datetime,
  [active] tinyint(1) not null default 1,
  [fechaCreacion] datetime as (fecha_creo) virtual,
  [fechaModificacion] datetime as (fecha_modifico) virtual
);
create view view_gen_taxonomia as select t.* from [gen_taxonomia] t;
create table [gen_taxonomiaObjeto] (
  [id] int auto_increment primary key,
  [id_taxonomia] int not null default 0,
  [tabla] varchar(100),
  [id_objeto] int not null default 0,
  [eid] varchar(10),
  [uid] varchar(64),
  [id_usuario_creo] int,
  [fecha_creo] datetime,
  [id_usuario_modifico] int,
  [fecha_modifico] datetime,
  [active] tinyint(1) not null default 1,
  [fechaCreacion] datetime as (fecha_creo) virtual,
  [fechaModificacion] datetime as (fecha_modifico) virtual
);
create view view_gen_taxonomiaObjeto as select t.* from [gen_taxonomiaObjeto] t;

-- Evaluaciones a que pertenecen las preguntas (doc_pregunta.id_evaluacion) y usos de las secciones de atributos.
create table [doc_evaluacion] (
  [id] int auto_increment primary key,
  [evaluacion] varchar(200),
  [evaluacion_codigo] varchar(200),
  [eid] varchar(10),
  [uid] varchar(64),
  [id_usuario_creo] int,
  [fecha_creo] datetime,
  [id_usuario_modifico] int,
  [fecha_modifico] datetime,
  [active] tinyint(1) not null default 1,
  [fechaCreacion] datetime as (fecha_creo) virtual,
  [fechaModificacion] datetime as (fecha_modifico) virtual
);
create view view_doc_evaluacion as select t.* from [doc_evaluacion] t;
create table [cat_usoSeccionAtributo] (
  [id] int auto_increment primary key,
  [usoSeccionAtributo] varchar(200),
  [usoSeccionAtributo_codigo] varchar(200),
  [eid] varchar(10),
  [uid] varchar(64),
  [id_usuario_creo] int,
  [fecha_creo] datetime,
  [id_usuario_modifico] int,
  [fecha_modifico] datetime,
  [active] tinyint(1) not null default 1,
  [fechaCreacion] datetime as (fecha_creo) virtual,
  [fechaModificacion] datetime as (fecha_modifico) virtual
);
create view view_cat_usoSeccionAtributo as select t.* from [cat_usoSeccionAtributo] t;
