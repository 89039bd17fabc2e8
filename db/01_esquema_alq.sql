-- Alquileres: tipo y cantidad incluida de las tarifas de las líneas (la vista se vuelve a crear para tomar las columnas nuevas).
alter table [alq_tarifa] add [id_tipotarifa] int not null default 0, add [cantidadincluida] decimal(18,4) not null default 0;
create or replace view view_alq_tarifa as
  select t.*, j1.[cantidadEjecutado] as [doc_itemDocumento_cantidadEjecutado], j1.[cantidadPlaneado] as [doc_itemDocumento_cantidadPlaneado], j1.[detalle] as [doc_itemDocumento_detalle], j1.[id_catalogo] as [doc_itemDocumento_id_catalogo], j1.[itemDocumento] as [doc_itemDocumento_itemDocumento], j1.[porcdto] as [doc_itemDocumento_porcdto], j1.[porciva] as [doc_itemDocumento_porciva], j1.[valorUnitarioPlaneado] as [doc_itemDocumento_valorUnitarioPlaneado], j1.[totalPlaneado] as [doc_itemDocumento_totalPlaneado], j1.[totalEjecutado] as [doc_itemDocumento_totalEjecutado], j1.[costoPlaneado] as [doc_itemDocumento_costoPlaneado], j1.[costoEjecutado] as [doc_itemDocumento_costoEjecutado], j1.[IVAplaneado] as [doc_itemDocumento_IVAplaneado], j1.[SUBTOTALplaneado] as [doc_itemDocumento_SUBTOTALplaneado], j1.[subtotalEjecutado] as [doc_itemDocumento_subtotalEjecutado], j1.[ivaEjecutado] as [doc_itemDocumento_ivaEjecutado], j1.[cantAuxiliar] as [doc_itemDocumento_cantAuxiliar], j1.[itemDocumento] as [itemdocumento_aux], j2.[detalleAlquiler] as [equ_detalleAlquiler_detalleAlquiler], j2.[detalleAlquiler_codigo] as [equ_detalleAlquiler_detalleAlquiler_codigo], j2.[fechaDespacho_ff] as [equ_detalleAlquiler_fechaDespacho_ff], j2.[fechaDevolucion_ff] as [equ_detalleAlquiler_fechaDevolucion_ff], j2.[detalleAlquiler] as [detalleAlquiler_aux]
  from [alq_tarifa] t
  left join [doc_itemDocumento] j1 on j1.id = t.[id_itemdocumento]
  left join [equ_detalleAlquiler] j2 on j2.id = t.[id_detalleAlquiler];
-- Tipos de tarifa de alquiler (enu_tipoTarifa), que eligen las búsquedas de tipo de tarifa de las afiliaciones.
create table [alq_tipotarifa] (
  [id] int auto_increment primary key,
  [tipotarifa] varchar(200),
  [tipotarifa_codigo] varchar(200),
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
create view view_alq_tipotarifa as
  select t.*
  from [alq_tipotarifa] t;
-- La sucursal de cada bodega: afiliar repuestos ofrece las bodegas de sucursales de alquiler o de la empresa.
alter table [gen_bodega] add [id_sucursal] int not null default 0;
create or replace view view_gen_bodega as
  select t.*
  from [gen_bodega] t;
