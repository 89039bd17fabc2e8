-- Interfaces y servicios.
-- Respuestas de la encuesta de satisfacción de un documento (srv/evaluacion.aspx): una fila por pregunta.
create table [doc_documento_pregunta] (
  [id] int auto_increment primary key,
  [id_documento] int not null default 0,
  [id_pregunta] int not null default 0,
  [valor] int not null default 0,
  [eid] varchar(10),
  [uid] varchar(64),
  [id_usuario_creo] int,
  [fecha_creo] datetime,
  [id_usuario_modifico] int,
  [fecha_modifico] datetime,
  [active] tinyint(1) not null default 1
);
-- Centros de costo que da el servicio JSON del inventario (servicios/json/inv_base.aspx?bd=cdc).
create table if not exists [gen_centroCosto] (
  [id] int auto_increment primary key,
  [centroCosto] varchar(200),
  [centroCosto_codigo] varchar(200),
  [eid] varchar(10),
  [uid] varchar(64),
  [id_usuario_creo] int,
  [fecha_creo] datetime,
  [id_usuario_modifico] int,
  [fecha_modifico] datetime,
  [active] tinyint(1) not null default 1
);
-- La búsqueda del centro de costo (filtro del cronograma de mantenimiento) lee su vista.
create or replace view view_gen_centroCosto as
  select t.*
  from [gen_centroCosto] t;
-- Juego de datos del ERP de los sustitutos de stubs/interfaces (ASW/Telrezo, SAP por Cylanix, inventario de la mina).
create table [erp_cliente] (
  [codigo] varchar(50) primary key, [nit] varchar(50), [nombre] varchar(200), [direccion] varchar(200),
  [telefono] varchar(50), [email] varchar(200), [fecha_creo] datetime, [fecha_modifico] datetime
);
create table [erp_equipo] (
  [serial] varchar(50) primary key, [nombre] varchar(200), [cliente] varchar(50), [fecha_creo] datetime
);
create table [erp_repuesto] (
  [referencia] varchar(50) primary key, [descripcion] varchar(200), [precio] decimal(18,4) not null default 0,
  [fecha_creo] datetime, [fecha_precio] datetime
);
create table [erp_existencia] (
  [referencia] varchar(50), [bodega] varchar(50), [existencia] decimal(18,4) not null default 0,
  [costo] decimal(18,4) not null default 0, [localizacion] varchar(50) not null default '',
  [disponible] decimal(18,4) not null default 0, [reservado] decimal(18,4) not null default 0,
  [enOrdenes] decimal(18,4) not null default 0, primary key ([referencia], [bodega])
);
create table [erp_factura] (
  [numero] int primary key, [cliente] varchar(50), [fecha] datetime, [total] decimal(18,4) not null default 0
);
