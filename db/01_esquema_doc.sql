-- Documentos: lo que piden los formularios de documentos y de su configuración.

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

-- Las búsquedas de equipos de los documentos muestran los de estado activo (los prospectos de las de clientes los pone
-- db/01_esquema_ter.sql).
alter table [equ_estadoEquipo] add [activo] tinyint(1) not null default 1;
create or replace view view_equ_equipo as
  select t.*, j1p.[catalogo] as [cat_catalogo_equipo_catalogo], j1p.[codigoInventario] as [cat_catalogo_equipo_codigoInventario], j1p.[id_subtipocatalogo] as [cat_catalogo_equipo_id_subtipocatalogo], j1p.[catalogo_codigo] as [cat_catalogo_equipo_catalogo_codigo], j1.[id_familia] as [cat_catalogo_equipo_id_familia], j1.[manejaHorometro] as [cat_catalogo_equipo_manejaHorometro], j1p.[catalogo] as [catalogo.equipo_aux], j2.[equipo] as [equ_equipo_equipo], j2.[equipo_codigo] as [equ_equipo_equipo_codigo], j2.[equipo_serial] as [equ_equipo_equipo_serial], j2.[horometroActual] as [equ_equipo_horometroActual], j2.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j2.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j2.[equipo] as [equipo_aux], j3.[estadoequipo] as [equ_estadoEquipo_estadoequipo], j3.[activo] as [equ_estadoEquipo_activo], j3.[estadoequipo] as [estadoEquipo_aux], j4.[sistema] as [cat_sistema_sistema], j4.[sistema] as [sistema_aux], j5.[codigorecursiva] as [ter_sucursal_codigorecursiva], j5.[contacto] as [ter_sucursal_contacto], j5.[Direccion] as [ter_sucursal_Direccion], j5.[Email] as [ter_sucursal_Email], j5.[Fax] as [ter_sucursal_Fax], j5.[id_estadoTercero] as [ter_sucursal_id_estadoTercero], j5.[id_tercero] as [ter_sucursal_id_tercero], j5.[id_usuario_asesor] as [ter_sucursal_id_usuario_asesor], j5.[id_usuario_tecnico] as [ter_sucursal_id_usuario_tecnico], j5.[id_zona] as [ter_sucursal_id_zona], j5.[paraAlquiler] as [ter_sucursal_paraAlquiler], j5.[paraSoporte] as [ter_sucursal_paraSoporte], j5.[paraVenta] as [ter_sucursal_paraVenta], j5.[sucursal] as [ter_sucursal_sucursal], j5.[sucursal_codigo] as [ter_sucursal_sucursal_codigo], j5.[telefono] as [ter_sucursal_telefono], j5.[sucursal] as [sucursal_aux], j6.[tercero] as [ter_tercero_tercero], j6.[tercero_codigo] as [ter_tercero_tercero_codigo], j6.[tercero_nombreCorto] as [ter_tercero_tercero_nombreCorto], j6.[tercero] as [tercero_aux], j7.[versionequipo] as [cat_versionEquipo_versionequipo], j7.[versionequipo] as [versionEquipo_aux], j8.[zona] as [gen_zona_zona], j8.[zona_codigo] as [gen_zona_zona_codigo], j8.[zona] as [zona_aux], j1p.[catalogo] as [cat_catalogo.equipo_catalogo.equipo], j1.[manejaHorometro] as [cat_catalogo.equipo_manejaHorometro], j1.[garantiaHoras] as [cat_catalogo.equipo_garantiahoras], j1.[garantiameses] as [cat_catalogo.equipo_garantiameses]
  from [equ_equipo] t
  left join [cat_catalogo.equipo] j1 on j1.id = t.[id_catalogo.equipo]
  left join [cat_catalogo] j1p on j1p.id = j1.id
  left join [equ_equipo] j2 on j2.id = t.[id_equipo]
  left join [equ_estadoEquipo] j3 on j3.id = t.[id_estadoEquipo]
  left join [cat_sistema] j4 on j4.id = t.[id_sistema]
  left join [ter_sucursal] j5 on j5.id = t.[id_sucursal]
  left join [ter_tercero] j6 on j6.id = t.[id_tercero]
  left join [cat_versionEquipo] j7 on j7.id = t.[id_versionEquipo]
  left join [gen_zona] j8 on j8.id = t.[id_zona];

-- Los montos de los ítems y el documento padre del ítem son números (la grilla de ítems los da en moneda y compara el padre).
alter table [doc_itemDocumento] modify [IVAplaneado] decimal(18,4) not null default 0, modify [dtoplaneado] decimal(18,4) not null default 0,
  modify [dtoEjecutado] decimal(18,4) not null default 0, modify [ivaEjecutado] decimal(18,4) not null default 0,
  modify [doc_itemDocumento_padre_id_documento] int not null default 0, modify [cantAuxiliar] decimal(18,4) not null default 0;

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
