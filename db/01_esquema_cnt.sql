-- Contratos y disponibilidad: los datos del contrato (nombre, número, cliente, proveedor del servicio, vigencia), la
-- estrategia de cada visita (rutina o tempario, frecuencia en días, fechas), los equipos del contrato en cada
-- estrategia, las visitas fijas que genera y sus elementos; las obras de la disponibilidad.
alter table [cnt_contrato] add [contrato] varchar(200), add [contrato_numero] varchar(50),
  add [id_tercero] int not null default 0, add [id_tercero_servicio] int not null default 0,
  add [fechaInicio_ff] datetime, add [fechaFin_ff] datetime;
alter table [cnt_contratoDetalleVisita] add [contratoDetalleVisita] varchar(200), add [id_catalogo.tempario] int not null default 0,
  add [frecuencia] int not null default 30, add [fechaInicio_ff] datetime, add [fechaFin_ff] datetime,
  add [esPorTrabajo] tinyint(1) not null default 0, add [id_tercero_proveedor] int not null default 0;
alter table [cnt_contratoEquipo] add [id_contratoDetalleVisita] int not null default 0, add [fecha_ff] datetime,
  add [horometroEsperado] decimal(18,4) not null default 0;
alter table [cnt_visitaFija] add [id_catalogo.tempario] int not null default 0, add [id_configContrato] int not null default 0,
  add [esPorTrabajo] tinyint(1) not null default 0;
alter table [cnt_visitaFija_catalogo] add [id_catalogo] int not null default 0, add [cantidad] decimal(18,4) not null default 1;

create table [dis_obra] (
  [id] int auto_increment primary key,
  [obra] varchar(200),
  [id_tercero] int not null default 0,
  [fechaInicio_ff] datetime,
  [fechaFin_ff] datetime,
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

create or replace view view_cnt_contrato as
  select t.*, j1.[tipoContrato] as [cnt_tipoContrato_tipoContrato], j1.[tipoContrato] as [tipoContrato_aux], j2.[tipoServicio] as [gen_tipoServicio_tipoServicio], j2.[tipoServicio] as [tipoServicio_aux], j3.[subtipoDocumento] as [doc_subtipoDocumento_solicitud_subtipoDocumento], j3.[subtipoDocumento_codigo] as [doc_subtipoDocumento_solicitud_subtipoDocumento_codigo], j3.[subtipoDocumento] as [subtipoDocumento_solicitud_aux],
    j4.[tercero] as [ter_tercero_tercero], j4.[tercero] as [tercero_aux], j5.[tercero] as [ter_tercero_servicio_tercero], j5.[tercero] as [tercero_servicio_aux]
  from [cnt_contrato] t
  left join [cnt_tipoContrato] j1 on j1.id = t.[id_tipoContrato]
  left join [gen_tipoServicio] j2 on j2.id = t.[id_tipoServicio]
  left join [doc_subtipoDocumento] j3 on j3.id = t.[id_subtipoDocumento_solicitud]
  left join [ter_tercero] j4 on j4.id = t.[id_tercero]
  left join [ter_tercero] j5 on j5.id = t.[id_tercero_servicio];
create or replace view view_cnt_contratoDetalleVisita as
  select t.*, j1.[contrato] as [cnt_contrato_contrato], j1.[contrato] as [contrato_aux], j2.[catalogo] as [cat_catalogo_tempario_catalogo], j2.[catalogo] as [catalogo.tempario_aux],
    (select count(*) from [cnt_contratoEquipo] e where e.id_contratoDetalleVisita = t.id and e.active = 1) as [equipos]
  from [cnt_contratoDetalleVisita] t
  left join [cnt_contrato] j1 on j1.id = t.[id_contrato]
  left join [cat_catalogo] j2 on j2.id = t.[id_catalogo.tempario];
create or replace view view_cnt_contratoEquipo as
  select t.*, j1.[equipo] as [equ_equipo_equipo], j1.[equipo_codigo] as [equ_equipo_equipo_codigo], j1.[equipo_serial] as [equ_equipo_equipo_serial], j1.[horometroActual] as [equ_equipo_horometroActual], j1.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j1.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j1.[equipo] as [equipo_aux],
    (select count(*) from [cnt_visitaFija] v where v.id_contratoEquipo = t.id and v.active = 1) as [visitas],
    (select min(v.fecha_ff) from [cnt_visitaFija] v where v.id_contratoEquipo = t.id and v.active = 1 and v.[id_documento.ot] = 0) as [proximaVisita]
  from [cnt_contratoEquipo] t
  left join [equ_equipo] j1 on j1.id = t.[id_equipo];

create view view_dis_obra as
  select t.*, j1.[tercero] as [ter_tercero_tercero], j1.[tercero] as [tercero_aux]
  from [dis_obra] t
  left join [ter_tercero] j1 on j1.id = t.[id_tercero];
create or replace view view_cnt_visitaFija as
  select t.*, j1.[id_equipo] as [cnt_contratoEquipo_id_equipo], j2p.[contacto] as [doc_documento_ot_contacto], j2p.[documento_numero] as [doc_documento_ot_documento_numero], j2p.[fecha_fh] as [doc_documento_ot_fecha_fh], j2p.[fechaCierre_ff] as [doc_documento_ot_fechaCierre_ff], j2p.[fechaLimite_fh] as [doc_documento_ot_fechaLimite_fh], j2p.[fechaSugerida_fh] as [doc_documento_ot_fechaSugerida_fh], j2p.[id_departamentoSolicitud] as [doc_documento_ot_id_departamentoSolicitud], j2p.[id_documento] as [doc_documento_ot_id_documento], j2.[id_equipo] as [doc_documento_ot_id_equipo], j2p.[id_estadoTipoDocumento] as [doc_documento_ot_id_estadoTipoDocumento], j2p.[id_prioridadDocumento] as [doc_documento_ot_id_prioridadDocumento], j2p.[id_subtipoDocumento] as [doc_documento_ot_id_subtipoDocumento], j2p.[id_tercero_cliente] as [doc_documento_ot_id_tercero_cliente], j2p.[id_tercero_proveedor] as [doc_documento_ot_id_tercero_proveedor], j2p.[id_zona] as [doc_documento_ot_id_zona], j2p.[motivoServicio] as [doc_documento_ot_motivoServicio], j2p.[prefijo] as [doc_documento_ot_prefijo], j2p.[telefono] as [doc_documento_ot_telefono], j2.[direccionUbicacion] as [doc_documento_ot_direccionUbicacion], j2.[documento.ot] as [doc_documento_ot_documento.ot], j2.[documento_codigo] as [doc_documento_ot_documento_codigo], j2.[enTaller] as [doc_documento_ot_enTaller], j2.[id_tipoServicio] as [doc_documento_ot_id_tipoServicio], j2.[trabajos] as [doc_documento_ot_trabajos], j2.[documento.ot] as [documento.ot_aux], j2.[id_equipo] as [doc_documento.ot_id_equipo], j3.[estadoTipoDocumento_codigo] as [doc_documento_ot_doc_estadoTipoDocumento__doTipoDocumento_codigo], j4.[subtipoDocumento] as [doc_documento_ot_doc_subtipodocumento_subtipodocumento], j4.[prefijo] as [doc_documento_ot_doc_subtipodocumento_prefijo], j5.[tercero] as [doc_documento_ot_ter_tercero_cliente_tercero], j3.[estadoTipoDocumento] as [doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento], j3.[editaDocumento] as [doc_documento_ot_doc_estadoTipoDocumento_editaDocumento]
  from [cnt_visitaFija] t
  left join [cnt_contratoEquipo] j1 on j1.id = t.[id_contratoEquipo]
  left join [doc_documento.ot] j2 on j2.id = t.[id_documento.ot]
  left join [doc_documento] j2p on j2p.id = j2.id
  left join [doc_estadoTipoDocumento] j3 on j3.id = j2p.[id_estadoTipoDocumento]
  left join [doc_subtipoDocumento] j4 on j4.id = j2p.[id_subtipoDocumento]
  left join [ter_tercero] j5 on j5.id = j2p.[id_tercero_cliente];
create or replace view view_cnt_visitaFija_catalogo as
  select t.*
  from [cnt_visitaFija_catalogo] t;

-- Los filtros de comprador y centro de costo del cronograma (equ.id_tercero_comprador, equ.[id_centroCosto]); la vista
-- view_equ_equipo, que db/01_esquema_doc.sql vuelve a crear con t.*, los toma.
alter table [equ_equipo] add [id_tercero_comprador] int not null default 0, add [id_centroCosto] int not null default 0;
