-- Esquema de la base (MariaDB con sql_mode=MSSQL). Cada tabla lleva las columnas de auditoría que
-- escribe la capa de datos; cada view_<tabla> expone la tabla y sus columnas unidas como <tabla>_<columna>.

create table [gen_empresa] (
  [id] int auto_increment primary key,
  [codigo] varchar(10) not null,
  [empresa] varchar(200) not null,
  [id_empresa] int not null default 0,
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
create table [gen_config] (
  [id] int auto_increment primary key,
  [config] varchar(100) not null,
  [modulo] varchar(50) not null,
  [valor] varchar(4000),
  [descripcion] varchar(500),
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
create table [seg_perfil] (
  [id] int auto_increment primary key,
  [perfil] varchar(100) not null,
  [paraCliente] tinyint(1) not null default 0,
  [paraProveedor] tinyint(1) not null default 0,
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
create table [seg_usuario] (
  [id] int auto_increment primary key,
  [usuario] varchar(100) not null,
  [clave] varchar(200) not null,
  [nombre] varchar(200),
  [email] varchar(200),
  [id_perfil] int not null,
  [cambiarClave] tinyint(1) not null default 0,
  [accesoActivo] tinyint(1) not null default 0,
  [aplicaRecargo] tinyint(1) not null default 0,
  [costoHora] decimal(18,4) not null default 0,
  [direccion] text,
  [fechaUltimoCambioClave_fh] datetime,
  [habilitado] tinyint(1) not null default 0,
  [id_cargo] int not null default 0,
  [id_grupo] int not null default 0,
  [id_usuario] int not null default 0,
  [id_zona] int not null default 0,
  [identificacion] varchar(200),
  [porcentajeComision] decimal(18,4) not null default 0,
  [profesion] varchar(200),
  [sexo] tinyint(1) not null default 0,
  [telefono] varchar(200),
  [usuario_codigo] varchar(200),
  [preferencias] longblob,
  [eid] varchar(10),
  [uid] varchar(64),
  [id_usuario_creo] int,
  [fecha_creo] datetime,
  [id_usuario_modifico] int,
  [fecha_modifico] datetime,
  [active] tinyint(1) not null default 1,
  [fechaCreacion] datetime as (fecha_creo) virtual,
  [fechaModificacion] datetime as (fecha_modifico) virtual,
  unique key uk_seg_usuario_usuario (usuario)
);
create table [seg_sesion] (
  [id] int auto_increment primary key,
  [sesion] varchar(100) not null,
  [fecha_cierre] datetime,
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
create table [seg_preferencia] (
  [id] int auto_increment primary key,
  [preferencia] varchar(100) not null,
  [valor] varchar(4000),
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
create table [gui_funcionalidad] (
  [id] int auto_increment primary key,
  [nombre] varchar(200) not null,
  [nombreControl] varchar(200),
  [url] varchar(500),
  [id_tipoFuncionalidad] int not null default 1,
  [id_padre] int null,
  [orden] int not null default 0,
  [nombreComando] varchar(200),
  [esmenu] varchar(200),
  [gui_tipoFuncionalidad_tipofuncionalidad] varchar(200),
  [urlImagen] varchar(200) not null default '',
  [targetUrl] varchar(50) not null default '',
  [urlFormulario] varchar(200) not null default '',
  [funcionalidad_codigo] varchar(200) not null default '',
  [eid] varchar(10),
  [uid] varchar(64),
  [id_usuario_creo] int,
  [fecha_creo] datetime,
  [id_usuario_modifico] int,
  [fecha_modifico] datetime,
  [active] tinyint(1) not null default 1,
  [fechaCreacion] datetime as (fecha_creo) virtual,
  [fechaModificacion] datetime as (fecha_modifico) virtual,
  [funcionalidad] varchar(200) as (nombre) virtual,
  [id_funcionalidad] int as (id_padre) virtual
);
create table [seg_perfil_funcionalidad] (
  [id] int auto_increment primary key,
  [id_perfil] int not null,
  [id_funcionalidad] int not null,
  [perfil_funcionalidad] varchar(500),
  [acciones] varchar(1000) not null default '',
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
create table [alq_tarifa] (
  [id] int auto_increment primary key,
  [id_itemdocumento] int not null default 0,
  [id_detalleAlquiler] int not null default 0,
  [tarifa] varchar(200),
  [alq_tipotarifa_tipotarifa] varchar(200),
  [horasincluidas] varchar(200),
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
create table [cat_atributo] (
  [id] int auto_increment primary key,
  [esObligatorio] tinyint(1) not null default 0,
  [esVariable] tinyint(1) not null default 0,
  [id_seccionAtributo] int not null default 0,
  [id_tipoAtributo] int not null default 0,
  [atributo] varchar(200),
  [atributo_codigo] varchar(200),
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
create table [cat_catalogo] (
  [id] int auto_increment primary key,
  [bloquearCostear] tinyint(1) not null default 0,
  [catalogo] varchar(200),
  [codigoInventario] varchar(200),
  [id_impuesto] int not null default 0,
  [id_tipoCatalogo] int not null default 0,
  [id_unidad] int not null default 0,
  [precioVenta] decimal(18,4) not null default 0,
  [id_subtipocatalogo] int not null default 0,
  [catalogo_codigo] varchar(200),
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
create table [cat_catalogo.actividad] (
  [id] int primary key,
  [duracionEstimada] decimal(18,4) not null default 0,
  [cat_catalogo_actividad_gen_familia_familia] varchar(200),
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
create table [cat_catalogo_bodega] (
  [id] int auto_increment primary key,
  [costo] decimal(18,4) not null default 0,
  [disponible] decimal(18,4) not null default 0,
  [enOrdenes] decimal(18,4) not null default 0,
  [existencia] decimal(18,4) not null default 0,
  [existenciaMaxima] decimal(18,4) not null default 0,
  [existenciaMinima] decimal(18,4) not null default 0,
  [id_bodega] int not null default 0,
  [id_catalogo] int not null default 0,
  [localizacion] varchar(200),
  [reservado] decimal(18,4) not null default 0,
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
create table [cat_catalogo.equipo] (
  [id] int primary key,
  [garantiaHoras] int not null default 0,
  [id_familia] int not null default 0,
  [manejaHorometro] tinyint(1) not null default 0,
  [garantiameses] varchar(200),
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
create table [cat_catalogo.equipo_atributo] (
  [id] int auto_increment primary key,
  [bloquearCierreOT] tinyint(1) not null default 0,
  [catalogo.equipo_atributo] varchar(200),
  [orden] int not null default 0,
  [ValorMaximo] decimal(18,4) not null default 0,
  [valorMinimo] decimal(18,4) not null default 0,
  [id_atributo] int not null default 0,
  [id_catalogo.equipo] int not null default 0,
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
create table [cat_catalogo.equipo_catalogo.tempario] (
  [id] int auto_increment primary key,
  [id_catalogo.equipo] int not null default 0,
  [id_catalogo.tempario] int not null default 0,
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
create table [cat_catalogo.equipo_pruebaCheckList] (
  [id] int auto_increment primary key,
  [id_catalogo.equipo] int not null default 0,
  [id_pruebaCheckList] int not null default 0,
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
create table [cat_catalogo_listaPrecio] (
  [id] int auto_increment primary key,
  [catalogo_listaPrecio] varchar(200),
  [id_catalogo] int not null default 0,
  [id_listaPrecio] int not null default 0,
  [porcDto] decimal(18,4) not null default 0,
  [PrecioVenta] decimal(18,4) not null default 0,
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
create table [cat_catalogo.otro] (
  [id] int primary key,
  [costo] decimal(18,4) not null default 0,
  [periodoAlquiler] int not null default 0,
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
create table [cat_detalleRepuesto] (
  [id] int auto_increment primary key,
  [cantidad] decimal(18,4) not null default 0,
  [id_catalogo.repuesto] int not null default 0,
  [id_catalogo.repuesto_hijo] int not null default 0,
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
create table [cat_detalleTempario] (
  [id] int auto_increment primary key,
  [id_catalogo.tempario] int not null default 0,
  [id_catalogo] int not null default 0,
  [id_Sistema] int not null default 0,
  [detalleTempario] text,
  [id_detalleTempario_padre] int not null default 0,
  [cantidadTropicalizada] decimal(18,4) not null default 0,
  [orden] int not null default 0,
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
create table [cat_dimension] (
  [id] int auto_increment primary key,
  [dimension] varchar(200),
  [aplicaEnX] tinyint(1) not null default 0,
  [aplicaEnY] tinyint(1) not null default 0,
  [aplicaEnZ] tinyint(1) not null default 0,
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
create table [cat_posicion] (
  [id] int auto_increment primary key,
  [id_catalogo.equipo_componente] int not null default 0,
  [id_catalogo.equipo_equipo] int not null default 0,
  [id_dimension_x] int not null default 0,
  [id_dimension_y] int not null default 0,
  [id_dimension_z] int not null default 0,
  [posicion] varchar(200),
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
create table [cat_pruebaCheckList] (
  [id] int auto_increment primary key,
  [pruebaCheckList] varchar(200),
  [pruebachecklist_codigo] varchar(200),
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
create table [cat_pruebaCheckList_atributo] (
  [id] int auto_increment primary key,
  [id_atributo] int not null default 0,
  [id_pruebaCheckList] int not null default 0,
  [orden] int not null default 0,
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
create table [cat_reemplazo] (
  [id] int auto_increment primary key,
  [id_catalogo.repuesto] int not null default 0,
  [id_catalogo.repuesto_1] int not null default 0,
  [id_tipoReemplazo] int not null default 0,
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
create table [cat_seccionAtributo] (
  [id] int auto_increment primary key,
  [id_usoSeccionAtributo] int not null default 0,
  [orden] int not null default 0,
  [seccionAtributo] varchar(200),
  [seccionAtributo_codigo] varchar(200),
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
create table [cat_sistema] (
  [id] int auto_increment primary key,
  [sistema] varchar(200),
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
create table [cat_subtipoCatalogo] (
  [id] int auto_increment primary key,
  [subtipoCatalogo] varchar(200),
  [id_tipoCatalogo] int not null default 0,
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
create table [cat_tarifaCatalogo] (
  [id] int auto_increment primary key,
  [id_catalogo_elemento] int not null default 0,
  [id_catalogo_tarifa] int not null default 0,
  [id_tipotarifa] int not null default 0,
  [alq_tipotarifa_tipotarifa] varchar(200),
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
create table [cat_versionEquipo] (
  [id] int auto_increment primary key,
  [id_catalogo.equipo] int not null default 0,
  [versionequipo] varchar(200),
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
create table [cat_versionEquipo_detalleTempario] (
  [id] int auto_increment primary key,
  [id_detalleTempario] int not null default 0,
  [id_versionEquipo] int not null default 0,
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
create table [cnt_contrato] (
  [id] int auto_increment primary key,
  [id_tipoContrato] int not null default 0,
  [id_tipoServicio] int not null default 0,
  [id_subtipoDocumento_solicitud] int not null default 0,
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
create table [cnt_contratoDetalleVisita] (
  [id] int auto_increment primary key,
  [id_contrato] int not null default 0,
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
create table [cnt_contratoEquipo] (
  [id] int auto_increment primary key,
  [id_contrato] int not null default 0,
  [id_equipo] int not null default 0,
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
create table [cnt_corrimientoVisitaFija] (
  [id] int auto_increment primary key,
  [fechaOriginal_ff] datetime,
  [id_visitaFija] int not null default 0,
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
create table [cnt_tipoContrato] (
  [id] int auto_increment primary key,
  [tipoContrato] varchar(200),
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
create table [cnt_visitaFija] (
  [id] int auto_increment primary key,
  [fecha_ff] datetime,
  [id_contratoEquipo] int not null default 0,
  [id_documento.ot] int not null default 0,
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
create table [cnt_visitaFija_catalogo] (
  [id] int auto_increment primary key,
  [id_visitaFija] int not null default 0,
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
create table [dis_evento] (
  [id] int auto_increment primary key,
  [duracion_hh] datetime,
  [evento] varchar(200),
  [fechaHoraInicio_ff] datetime,
  [id_equipo] int not null default 0,
  [id_falla] int not null default 0,
  [notas] text,
  [seg_usuario_nombre] varchar(200),
  [dis_motivoEvento_motivoEvento] text,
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
create table [dis_evento_estadoEvento] (
  [id] int auto_increment primary key,
  [afectaCliente] tinyint(1) not null default 0,
  [evento_estadoEvento] varchar(200),
  [fechaHoraRegistro_fh] datetime,
  [id_sistema] int not null default 0,
  [dis_estadoEvento_estadoEvento] varchar(200),
  [id_evento] int not null default 0,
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
create table [dis_obra_equipo] (
  [id] int auto_increment primary key,
  [id_equipo] int not null default 0,
  [id_obra] int not null default 0,
  [promedioEsperado] decimal(18,4) not null default 0,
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
create table [doc_documento] (
  [id] int auto_increment primary key,
  [asunto] varchar(200),
  [cargo] varchar(200),
  [contacto] varchar(200),
  [costo] decimal(18,4) not null default 0,
  [costoPlaneado] decimal(18,4) not null default 0,
  [direccionEntrega] text,
  [documento] varchar(200),
  [documento_numero] int not null default 0,
  [email] varchar(200),
  [fax] varchar(200),
  [fecha_fh] datetime,
  [fechaCierre_ff] datetime,
  [fechaLimite_fh] datetime,
  [fechaSugerida_fh] datetime,
  [id_departamentoSolicitud] int not null default 0,
  [id_documento] int not null default 0,
  [id_equipo] int not null default 0,
  [id_estadoTipoDocumento] int not null default 0,
  [id_moneda] int not null default 0,
  [id_prioridadDocumento] int not null default 0,
  [id_subtipoDocumento] int not null default 0,
  [id_sucursal] int not null default 0,
  [id_tercero_cliente] int not null default 0,
  [id_tercero_proveedor] int not null default 0,
  [id_tipodocumento] int not null default 0,
  [id_usuario_recibe] int not null default 0,
  [id_zona] int not null default 0,
  [ivaPlaneado] decimal(18,4) not null default 0,
  [motivoServicio] text,
  [prefijo] varchar(200),
  [solicitante] varchar(200),
  [subtotalPlaneado] decimal(18,4) not null default 0,
  [telefono] varchar(200),
  [telefonoEntrega] varchar(200),
  [total] decimal(18,4) not null default 0,
  [totalPlaneado] decimal(18,4) not null default 0,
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
create table [doc_documentoAtributo] (
  [id] int auto_increment primary key,
  [id_documento] int not null default 0,
  [documentoAtributo] varchar(200),
  [id_opcionAtributo] int not null default 0,
  [id_atributo] int not null default 0,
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
create table [doc_documento.alquiler] (
  [id] int primary key,
  [documento.alquiler] varchar(200),
  [fechaFin_ff] datetime,
  [mesVencido] tinyint(1) not null default 0,
  [ejecutaDevolucion] varchar(200),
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
create table [doc_documento_contacto] (
  [id] int auto_increment primary key,
  [id_documento] int not null default 0,
  [id_contacto] int not null default 0,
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
create table [doc_documento.cotizacion] (
  [id] int primary key,
  [documento.cotizacion] varchar(200),
  [encabezado] varchar(200),
  [esAIU] tinyint(1) not null default 0,
  [id_usuario_asesor] int not null default 0,
  [notas] text,
  [validez] int not null default 0,
  [version] int not null default 0,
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
create table [doc_documento.entrada] (
  [id] int primary key,
  [documento.entrada] varchar(200),
  [esPorAjuste] tinyint(1) not null default 0,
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
create table [doc_documento_estadoTipoDocumento] (
  [id] int auto_increment primary key,
  [id_documento] int not null default 0,
  [id_estadoTipoDocumento] int not null default 0,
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
create table [doc_documento.gasto] (
  [id] int primary key,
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
create table [doc_documento.ordenCompra] (
  [id] int primary key,
  [fechaPago_ff] datetime,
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
create table [doc_documento.ot] (
  [id] int primary key,
  [compromisos] varchar(200),
  [diagnosticoInicial] varchar(200),
  [direccionUbicacion] text,
  [distribuyeCentros] tinyint(1) not null default 0,
  [documento.ot] varchar(200),
  [documento_codigo] varchar(200),
  [duracionEstimada] decimal(18,4) not null default 0,
  [enTaller] tinyint(1) not null default 0,
  [fechaCompromiso_fh] datetime,
  [fechaGarantia_ff] datetime,
  [id_contrato] int not null default 0,
  [id_motivoCancelacion] int not null default 0,
  [id_sistema] int not null default 0,
  [id_tipoServicio] int not null default 0,
  [id_usuario_coordinador] int not null default 0,
  [porcentajeCliente] decimal(18,4) not null default 0,
  [porcentajeDistribuidor] decimal(18,4) not null default 0,
  [porcentajeFabricante] decimal(18,4) not null default 0,
  [reclamacionFabrica] varchar(200),
  [recomendaciones] varchar(200),
  [segunTempario] tinyint(1) not null default 0,
  [trabajos] varchar(200),
  [id_equipo] int not null default 0,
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
create table [doc_documento.ot_pruebaCheckList] (
  [id] int auto_increment primary key,
  [id_documento.ot] int not null default 0,
  [id_pruebaCheckList] int not null default 0,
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
create table [doc_documento.requisicion] (
  [id] int primary key,
  [documento.requisicion] varchar(200),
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
create table [doc_documento.salida] (
  [id] int primary key,
  [id_tercero_proveedor] int not null default 0,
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
create table [doc_documento.solicitud] (
  [id] int primary key,
  [direccion] text,
  [documento.solicitud] varchar(200),
  [documento_codigo] varchar(200),
  [id_medioSolicitud] int not null default 0,
  [id_usuario_asignado] int not null default 0,
  [solucionTelefonica] tinyint(1) not null default 0,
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
create table [doc_documento.traslado] (
  [id] int primary key,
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
create table [doc_estadoTipoDocumento] (
  [id] int auto_increment primary key,
  [afectaIndicador] tinyint(1) not null default 0,
  [afectaInventario] tinyint(1) not null default 0,
  [color] varchar(200),
  [descripcion] text,
  [editaDocumento] tinyint(1) not null default 0,
  [estadoTipoDocumento] varchar(200),
  [estadoTipoDocumento_codigo] varchar(200),
  [id_tipoDocumento] int not null default 0,
  [motivoObligatorio] tinyint(1) not null default 0,
  [observacionesObligatorio] tinyint(1) not null default 0,
  [orden] int not null default 0,
  [puedeRegresar] tinyint(1) not null default 0,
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
create table [doc_estadoTipoDocumento_perfil] (
  [id] int auto_increment primary key,
  [id_estadoTipoDocumento] int not null default 0,
  [id_perfil] int not null default 0,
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
create table [doc_estadoTipoDocumento_subtipoDocumento] (
  [id] int auto_increment primary key,
  [estadoTipoDocumento_subtipoDocumento] varchar(200),
  [sp_ejecucionfinal] varchar(200),
  [tiempoDeEjecucion] decimal(18,4) not null default 0,
  [id_estadotipodocumento_destino] int not null default 0,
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
create table [doc_flujoDocumento] (
  [id] int auto_increment primary key,
  [id_subtipoDocumento_origen] int not null default 0,
  [doc_subtipoDocumento_destino_prefijo] varchar(200),
  [doc_subtipodocumento_destino_id_tipodocumento] varchar(200),
  [doc_subtipoDocumento_destino_subtipoDocumento] varchar(200),
  [flujoDocumento_codigo] varchar(200),
  [id_estadotipoDocumento_origen] int not null default 0,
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
create table [doc_itemDocumento] (
  [id] int auto_increment primary key,
  [cantidadEjecutado] decimal(18,4) not null default 0,
  [cantidadPlaneado] decimal(18,4) not null default 0,
  [detalle] text,
  [esUrgente] tinyint(1) not null default 0,
  [id_bodega] int not null default 0,
  [id_catalogo] int not null default 0,
  [id_documento] int not null default 0,
  [id_itemDocumento_superior] int not null default 0,
  [id_listaprecio] int not null default 0,
  [itemDocumento] varchar(200),
  [porcdto] decimal(18,4) not null default 0,
  [porciva] decimal(18,4) not null default 0,
  [valorUnitarioPlaneado] decimal(18,4) not null default 0,
  [totalPlaneado] decimal(18,4) not null default 0,
  [valorunitarioEjecutado] decimal(18,4) not null default 0,
  [id_incoterm] int not null default 0,
  [top] varchar(200),
  [totalEjecutado] decimal(18,4) not null default 0,
  [costoPlaneado] decimal(18,4) not null default 0,
  [costoEjecutado] decimal(18,4) not null default 0,
  [IVAplaneado] varchar(200),
  [dtoplaneado] varchar(200),
  [SUBTOTALplaneado] decimal(18,4) not null default 0,
  [subtotalEjecutado] decimal(18,4) not null default 0,
  [dtoEjecutado] varchar(200),
  [ivaEjecutado] varchar(200),
  [doc_itemDocumento_padre_id_documento] varchar(200),
  [cantAuxiliar] varchar(200),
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
create table [doc_pendienteDocumento_doc_itemDocumento] (
  [id] int auto_increment primary key,
  [id_itemDocumento] int not null default 0,
  [id_pendienteDocumento] int not null default 0,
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
create table [doc_pregunta] (
  [id] int auto_increment primary key,
  [activa] tinyint(1) not null default 0,
  [id_evaluacion] int not null default 0,
  [orden] int not null default 0,
  [pregunta] text,
  [pregunta_codigo] text,
  [valor] int not null default 0,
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
create table [doc_prioridadDocumento] (
  [id] int auto_increment primary key,
  [id_estrategiaPrioridad] int not null default 0,
  [id_tipoDocumento] int not null default 0,
  [orden] int not null default 0,
  [prioridadDocumento] varchar(200),
  [prioridadDocumento_codigo] varchar(200),
  [tiempoRespuesta] int not null default 0,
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
create table [doc_prioridadSubtipoDocumento] (
  [id] int auto_increment primary key,
  [id_subtipoDocumento] int not null default 0,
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
create table [doc_subtipoDocumento] (
  [id] int auto_increment primary key,
  [bloquearDespacho] tinyint(1) not null default 0,
  [cantidadAuxiliar] tinyint(1) not null default 0,
  [cargarSolicitante] tinyint(1) not null default 0,
  [cerrarSol] tinyint(1) not null default 0,
  [consecutivo] int not null default 0,
  [ejecutaDevolucion] tinyint(1) not null default 0,
  [id_tipoDocumento] int not null default 0,
  [mostrarPendienteDocumento] int not null default 0,
  [prefijo] varchar(200),
  [programarPlaneadas] tinyint(1) not null default 0,
  [subtipoDocumento] varchar(200),
  [subtipoDocumento_codigo] varchar(200),
  [tipoCobro] int not null default 0,
  [valUrgente] tinyint(1) not null default 0,
  [verCentroCosto] tinyint(1) not null default 0,
  [verIncoterm] tinyint(1) not null default 0,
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
create table [doc_subtipoDocumento_atributo] (
  [id] int auto_increment primary key,
  [id_atributo] int not null default 0,
  [id_subtipoDocumento] int not null default 0,
  [orden] int not null default 0,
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
create table [doc_tipoDocumento] (
  [id] int auto_increment primary key,
  [tipoDocumento] varchar(200),
  [tipoDocumento_codigo] varchar(200),
  [esUrgente] tinyint(1) not null default 0,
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
create table [equ_alquiler] (
  [id] int auto_increment primary key,
  [fechaCompromiso_ff] datetime,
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
create table [equ_detalleAlquiler] (
  [id] int auto_increment primary key,
  [cantidadSolicitada] int not null default 0,
  [detalleAlquiler] text,
  [detalleAlquiler_codigo] text,
  [estadoalquiler] int not null default 0,
  [fechaDespacho_ff] datetime,
  [fechaDevolucion_ff] datetime,
  [id_catalogo] int not null default 0,
  [id_documento.alquiler] int not null default 0,
  [id_equipo] int not null default 0,
  [id_sucursal] int not null default 0,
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
create table [equ_equipo] (
  [id] int auto_increment primary key,
  [equipo] varchar(200),
  [equipo_codigo] varchar(200),
  [equipo_serial] varchar(200),
  [fechaPuestaMarcha_fh] datetime,
  [garantiaCancelada] varchar(200),
  [horometroActual] decimal(18,4) not null default 0,
  [id_catalogo.equipo] int not null default 0,
  [id_equipo] int not null default 0,
  [id_estadoEquipo] int not null default 0,
  [id_sistema] int not null default 0,
  [id_sucursal] int not null default 0,
  [id_tercero] int not null default 0,
  [id_versionEquipo] int not null default 0,
  [id_zona] int not null default 0,
  [nombreContacto] varchar(200),
  [observaciones] text,
  [promedioHoras] decimal(18,4) not null default 0,
  [telefonoContacto] varchar(200),
  [ubicacion] varchar(200),
  [ultimaLectura_fh] datetime,
  [vencimientoGarantiaDistribuidor_ff] datetime,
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
create table [equ_equipoAtributo] (
  [id] int auto_increment primary key,
  [equipoAtributo] varchar(200),
  [fecha_ff] datetime,
  [id_atributo] int not null default 0,
  [id_documento.ot] int not null default 0,
  [id_equipo] int not null default 0,
  [id_opcionAtributo] int not null default 0,
  [id_pruebaCheckList] int not null default 0,
  [id_reporteTecnico] int not null default 0,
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
create table [equ_estadoEquipo] (
  [id] int auto_increment primary key,
  [estadoequipo] varchar(200),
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
create table [equ_falla] (
  [id] int auto_increment primary key,
  [falla] varchar(200),
  [equ_tipofalla_tipofalla] varchar(200),
  [falla_codigo] varchar(200),
  [procedimiento] varchar(200),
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
create table [equ_familia_falla] (
  [id] int auto_increment primary key,
  [id_falla] int not null default 0,
  [id_familia] int not null default 0,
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
create table [equ_opcionAtributo] (
  [id] int auto_increment primary key,
  [cat_atributo_atributo] varchar(200),
  [id_atributo] int not null default 0,
  [opcionatributo] varchar(200),
  [orden] int not null default 0,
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
create table [equ_trazabilidad] (
  [id] int auto_increment primary key,
  [fecha_ff] datetime,
  [horometro] decimal(18,4) not null default 0,
  [id_documento] int not null default 0,
  [id_equipo] int not null default 0,
  [id_estadoEquipo] int not null default 0,
  [id_reporteTecnico] int not null default 0,
  [id_sucursal] int not null default 0,
  [id_tercero] int not null default 0,
  [id_tipoTrazabilidad] int not null default 0,
  [trazabilidad] varchar(200),
  [id_evento] int not null default 0,
  [id_equipo_padre] int not null default 0,
  [id_documento.alquiler] int not null default 0,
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
create table [gas_detalleGasto] (
  [id] int auto_increment primary key,
  [cantidad] decimal(18,4) not null default 0,
  [detalleGasto] text,
  [fecha_ff] datetime,
  [id_catalogo] int not null default 0,
  [id_gasto] int not null default 0,
  [valor] decimal(18,4) not null default 0,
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
create table [gas_documento.ot_detalleGasto] (
  [id] int auto_increment primary key,
  [id_detalleGasto] int not null default 0,
  [id_documento.ot] int not null default 0,
  [id_itemDocumento] int not null default 0,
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
create table [gas_gasto] (
  [id] int auto_increment primary key,
  [concepto] varchar(200),
  [consignado] tinyint(1) not null default 0,
  [fecha_ff] datetime,
  [gasto] varchar(200),
  [gasto_codigo] varchar(200),
  [id_estadoTipoDocumento] int not null default 0,
  [id_tipogasto] int not null default 0,
  [id_usuario_solicitante] int not null default 0,
  [numero] int not null default 0,
  [valor] decimal(18,4) not null default 0,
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
create table [gen_archivo] (
  [id] int auto_increment primary key,
  [archivo] varchar(200),
  [archivo_codigo] varchar(200),
  [archivoBinario] longtext,
  [descripcion] text,
  [esPrincipal] tinyint(1) not null default 0,
  [idObjeto] int not null default 0,
  [tabla] varchar(200),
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
create table [gen_bodega] (
  [id] int auto_increment primary key,
  [bodega] varchar(200),
  [bodega_codigo] varchar(200),
  [usaLocalizacion] tinyint(1) not null default 0,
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
create table [gen_bodega_usuario] (
  [id] int auto_increment primary key,
  [id_bodega] int not null default 0,
  [id_usuario] int not null default 0,
  [sugerir] tinyint(1) not null default 0,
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
create table [gen_envioCorreo] (
  [id] int auto_increment primary key,
  [envioCorreo] varchar(200),
  [id_estadoTipoDocumento] int not null default 0,
  [envioCorreo_codigo] varchar(200),
  [estrategia] varchar(200),
  [id_subtipodocumento] int not null default 0,
  [tabla] varchar(200),
  [id_reporte] int not null default 0,
  [correoAdicional] varchar(200),
  [plantillaAdjunto] text,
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
create table [gen_familia] (
  [id] int auto_increment primary key,
  [familia] varchar(200),
  [familia_codigo] varchar(200),
  [id_familia] int not null default 0,
  [padre_familia_codigo] varchar(200),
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
create table [gen_firma] (
  [id] int auto_increment primary key,
  [idObjeto] varchar(200),
  [tabla] varchar(200),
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
create table [gen_impuesto] (
  [id] int auto_increment primary key,
  [valor] decimal(18,4) not null default 0,
  [impuesto_codigo] varchar(200),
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
create table [gen_localizacion] (
  [id] int auto_increment primary key,
  [existencia] int not null default 0,
  [existenciaMaxima] int not null default 0,
  [id_catalogo_bodega] int not null default 0,
  [localizacion] varchar(200),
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
create table [gen_moneda] (
  [id] int auto_increment primary key,
  [abreviatura] varchar(200),
  [moneda] varchar(200),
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
create table [gen_tipoServicio] (
  [id] int auto_increment primary key,
  [tipoServicio] varchar(200),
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
create table [gen_zona] (
  [id] int auto_increment primary key,
  [nivel] int not null default 0,
  [tiempoDesplazamiento] decimal(18,4) not null default 0,
  [zona] varchar(200),
  [zona_codigo] varchar(200),
  [id_zona] int not null default 0,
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
create table [geo_ubicacion] (
  [id] int auto_increment primary key,
  [latitud] decimal(18,4) not null default 0,
  [longitud] decimal(18,4) not null default 0,
  [ubicacion] varchar(200),
  [idobjeto] varchar(200),
  [tabla] varchar(200),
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
create table [gui_ayuda] (
  [id] int auto_increment primary key,
  [ayuda_codigo] varchar(200),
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
create table [gui_bloqueHome] (
  [id] int auto_increment primary key,
  [actualizacion] tinyint(1) not null default 0,
  [filtro] varchar(200),
  [nombreControl] varchar(200),
  [colorModulo] varchar(200),
  [bloquehome] varchar(200),
  [urlBusqueda] text,
  [urlNuevo] text,
  [esGenerico] tinyint(1) not null default 0,
  [orden] int not null default 0,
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
create table [gui_detalleBloqueHome] (
  [id] int auto_increment primary key,
  [detalleBloqueHome] text,
  [detalleBloqueHome_codigo] text,
  [estrategiaFecha] int not null default 0,
  [id_bloqueHome] int not null default 0,
  [itemsTab] int not null default 0,
  [ordenResultados] int not null default 0,
  [tipoCampo] int not null default 0,
  [tipoBloqueHome] varchar(200),
  [orden] int not null default 0,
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
create table [lic_licencia] (
  [id] int auto_increment primary key,
  [clave] varchar(200),
  [id_catalogo] int not null default 0,
  [serial] varchar(200),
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
create table [lic_licencia_parametro] (
  [id] int auto_increment primary key,
  [esParteSerial] tinyint(1) not null default 0,
  [id_licencia] int not null default 0,
  [id_parametro] int not null default 0,
  [valor] varchar(200),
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
create table [ort_departamentoSolicitud] (
  [id] int auto_increment primary key,
  [departamentoSolicitud] varchar(200),
  [departamentoSolicitud_codigo] varchar(200),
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
create table [ort_motivoCancelacion] (
  [id] int auto_increment primary key,
  [motivoCancelacion] text,
  [motivoCancelacion_codigo] text,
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
create table [ort_programacion] (
  [id] int auto_increment primary key,
  [comentario] text,
  [desde_fh] datetime,
  [duracion] decimal(18,4) not null default 0,
  [id_documento.ot] int not null default 0,
  [id_programacion] int not null default 0,
  [id_reporteTecnico] int not null default 0,
  [id_tipoProgramacion] int not null default 0,
  [id_usuario] int not null default 0,
  [programacion] varchar(200),
  [hasta_fh] datetime,
  [id_catalogo.actividad] int not null default 0,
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
create table [ort_reporteTecnico] (
  [id] int auto_increment primary key,
  [compromisos] varchar(200),
  [id_gasto] int not null default 0,
  [numero] varchar(200),
  [recomendaciones] varchar(200),
  [reporteTecnico] varchar(200),
  [reporteTecnico_codigo] varchar(200),
  [trabajos] varchar(200),
  [id_documento.ot] int not null default 0,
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
create table [ort_reporteTecnico_ot] (
  [id] int auto_increment primary key,
  [id_documento.ot] int not null default 0,
  [id_reporteTecnico] int not null default 0,
  [observaciones] text,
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
create table [rep_campoReporte] (
  [id] int auto_increment primary key,
  [campoReporte] varchar(200),
  [campoReporte_codigo] varchar(200) default '',
  [esParametro] tinyint(1) not null default 0,
  [esSerie] tinyint(1) not null default 0,
  [id_reporte] int not null default 0,
  [id_tipoCampoReporte] int not null default 0,
  [parametroTotal] tinyint(1) not null default 0,
  [tabla] varchar(200) default '',
  [valorDefecto] varchar(200) default '',
  [rep_tipoCampoReporte_tipoCampoReporte] varchar(200),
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
create table [rep_categoria] (
  [id] int auto_increment primary key,
  [id_categoria] int not null default 0,
  [categoria] varchar(200),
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
create table [rep_indicador] (
  [id] int auto_increment primary key,
  [cabecera] varchar(200),
  [descripcion] text,
  [id_reporte] int not null default 0,
  [indicador] varchar(200),
  [indicador_codigo] varchar(200),
  [titulo] varchar(200),
  [seccion1] varchar(200),
  [seccion2] varchar(200),
  [seccion3] varchar(200),
  [seccion4] varchar(200),
  [seccion5] varchar(200),
  [seccion6] varchar(200),
  [seccion7] varchar(200),
  [seccion8] varchar(200),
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
create table [rep_opcionReporte] (
  [id] int auto_increment primary key,
  [defecto] tinyint(1) not null default 0,
  [id_reporte] int not null default 0,
  [opcionReporte] varchar(200),
  [opcionReporte_codigo] varchar(200),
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
create table [rep_origenDato] (
  [id] int auto_increment primary key,
  [duracion] int not null default 0,
  [id_reporte] int not null default 0,
  [origenDato] text,
  [origenDato_codigo] varchar(200),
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
create table [rep_reporte] (
  [id] int auto_increment primary key,
  [esFormato] tinyint(1) not null default 0,
  [reporte] varchar(200),
  [reporte_codigo] varchar(200),
  [tieneGraficos] tinyint(1) not null default 0,
  [basica] tinyint(1) not null default 0,
  [orden] int not null default 0,
  [id_funcionalidad] int not null default 0,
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
create table [rep_reporte_categoria] (
  [id] int auto_increment primary key,
  [id_categoria] int not null default 0,
  [id_reporte] int not null default 0,
  [reporte_categoria] varchar(200),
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
create table [seg_cargo] (
  [id] int auto_increment primary key,
  [cargo] varchar(200),
  [esTecnico] tinyint(1) not null default 0,
  [escoordinador] varchar(200),
  [esComercial] tinyint(1) not null default 0,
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
create table [seg_cargo_envioCorreo] (
  [id] int auto_increment primary key,
  [id_envioCorreo] int not null default 0,
  [id_cargo] int not null default 0,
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
create table [seg_grupo] (
  [id] int auto_increment primary key,
  [grupo] varchar(200),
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
create table [seg_perfil_bloqueHome] (
  [id] int auto_increment primary key,
  [id_perfil] int not null default 0,
  [id_bloqueHome] int not null default 0,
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
create table [seg_perfil_subtipoDocumento] (
  [id] int auto_increment primary key,
  [id_perfil] int not null default 0,
  [id_subtipoDocumento] int not null default 0,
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
create table [seg_usuario_catalogo.equipo] (
  [id] int auto_increment primary key,
  [id_usuario] int not null default 0,
  [id_catalogo.equipo] int not null default 0,
  [id_tipoServicio] int not null default 0,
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
create table [ter_contacto] (
  [id] int auto_increment primary key,
  [cargo] varchar(200),
  [contacto] varchar(200),
  [Direccion] text,
  [Email] varchar(200),
  [Fax] varchar(200),
  [id_tercero] int not null default 0,
  [id_usuario] int not null default 0,
  [telefono] varchar(200),
  [codigoacceso] varchar(200),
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
create table [ter_contacto_sucursal] (
  [id] int auto_increment primary key,
  [ter_contacto_id_tercero] varchar(200),
  [id_contacto] int not null default 0,
  [id_sucursal] int not null default 0,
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
create table [ter_estadoTercero] (
  [id] int auto_increment primary key,
  [estadoTercero] varchar(200),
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
create table [ter_naturalezaTercero] (
  [id] int auto_increment primary key,
  [naturalezaTercero] varchar(200),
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
create table [ter_sucursal] (
  [id] int auto_increment primary key,
  [codigorecursiva] varchar(200),
  [contacto] varchar(200),
  [Direccion] text,
  [Email] varchar(200),
  [Fax] varchar(200),
  [id_estadoTercero] int not null default 0,
  [id_sucursal] int not null default 0,
  [id_tercero] int not null default 0,
  [id_usuario_asesor] int not null default 0,
  [id_usuario_tecnico] int not null default 0,
  [id_zona] int not null default 0,
  [paraAlquiler] tinyint(1) not null default 0,
  [paraSoporte] tinyint(1) not null default 0,
  [paraVenta] tinyint(1) not null default 0,
  [sucursal] varchar(200),
  [sucursal_codigo] varchar(200),
  [telefono] varchar(200),
  [esempresapropia] varchar(200),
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
create table [ter_sucursal_listaprecio] (
  [id] int auto_increment primary key,
  [id_sucursal] int not null default 0,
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
create table [ter_tercero] (
  [id] int auto_increment primary key,
  [contacto] varchar(200),
  [direccion] text,
  [email] varchar(200),
  [esCliente] tinyint(1) not null default 0,
  [fax] varchar(200),
  [id_estadoTercero] int not null default 0,
  [id_naturalezaTercero] int not null default 0,
  [id_zona] int not null default 0,
  [notas] text,
  [telefono] varchar(200),
  [tercero] varchar(200),
  [tercero_codigo] varchar(200),
  [tercero_nit] varchar(200),
  [tercero_nombreCorto] varchar(200),
  [esempresapropia] varchar(200),
  [esProveedor] tinyint(1) not null default 0,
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
create table [ter_tercero_listaprecio] (
  [id] int auto_increment primary key,
  [id_listaprecio] int not null default 0,
  [id_tercero] int not null default 0,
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
create table [equ_prestamo] (
  [id] int auto_increment primary key,
  [fechaCompromiso_ff] datetime,
  [fechaPrestamo_ff] datetime,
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
create table [gen_diaFestivo] (
  [id] int auto_increment primary key,
  [diaFestivo] varchar(200),
  [fecha_ff] datetime,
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
create table [cat_listaPrecio] (
  [id] int auto_increment primary key,
  [id_moneda] int not null default 0,
  [listaPrecio] varchar(200),
  [paraCompra] tinyint(1) not null default 0,
  [porcentajeDescuento] decimal(18,4) not null default 0,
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
create table [cat_catalogo.repuesto] (
  [id] int primary key,
  [catalogo.repuesto] varchar(200),
  [catalogo_codigo] varchar(200),
  [codigoInventario] varchar(200),
  [esNacional] tinyint(1) not null default 0,
  [id_subTipoCatalogo] int not null default 0,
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
create table [gui_textoDefecto] (
  [id] int auto_increment primary key,
  [Texto] text,
  [textoDefecto] text,
  [gui_campoTexto_campoTexto_codigo] text,
  [gui_campotexto_id_funcionalidad] text,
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
create table [doc_documentoComentario] (
  [id] int auto_increment primary key,
  [comentario] text,
  [documentoComentario] text,
  [fechaOriginal] datetime,
  [id_documento] int not null default 0,
  [id_usuarioOriginal] int not null default 0,
  [recordar] tinyint(1) not null default 0,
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
create table [cat_catalogo.tempario] (
  [id] int primary key,
  [porcTropicalizacion] decimal(18,4) not null default 0,
  [duracionEstimada] varchar(200),
  [esCiclico] tinyint(1) not null default 0,
  [detieneEquipos] varchar(200),
  [horasDetencion] varchar(200),
  [periodoHoras] varchar(200),
  [facturaTodo] varchar(200),
  [periodoDias] varchar(200),
  [porcGarantia] varchar(200),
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
create table [cat_tipoCatalogo] (
  [id] int auto_increment primary key,
  [afectaInventario] tinyint(1) not null default 0,
  [tipocatalogo] varchar(200),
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
create table [doc_pendienteDocumento] (
  [id] int auto_increment primary key,
  [olvidar] tinyint(1) not null default 0,
  [id_tipoDocumento] int not null default 0,
  [cat_tipocatalogo_tipocatalogo] varchar(200),
  [id_documento] int not null default 0,
  [id_catalogo] int not null default 0,
  [cantidad] decimal(18,4) not null default 0,
  [id_reporteTecnico] int not null default 0,
  [id_tipoPendiente] int not null default 0,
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
create table [doc_medioSolicitud] (
  [id] int auto_increment primary key,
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
create table [gen_unidad] (
  [id] int auto_increment primary key,
  [unidad] varchar(200),
  [unidad_codigo] varchar(200),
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
create table [cat_tipoCatalogo_listaPrecio] (
  [id] int auto_increment primary key,
  [id_listaPrecio] int not null default 0,
  [id_tipoCatalogo] int not null default 0,
  [porcentaje] decimal(18,4) not null default 0,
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
create table [cat_tarifaRango] (
  [id] int auto_increment primary key,
  [id_tarifa] int not null default 0,
  [precio] decimal(18,4) not null default 0,
  [rangoFin] decimal(18,4) not null default 0,
  [rangoInicio] decimal(18,4) not null default 0,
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
create table [cat_sistema_catalogo.equipo] (
  [id] int auto_increment primary key,
  [id_catalogo.equipo] int not null default 0,
  [id_sistema] int not null default 0,
  [id_versionEquipo] int not null default 0,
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
create table [equ_detallePagoAlquiler] (
  [id] int auto_increment primary key,
  [id_documento] int not null default 0,
  [id_pagoAlquiler] int not null default 0,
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
create table [equ_prestamo_equipo] (
  [id] int auto_increment primary key,
  [fechaDevolucion_ff] datetime,
  [id_equipo] int not null default 0,
  [id_prestamo] int not null default 0,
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
create table [equ_campana] (
  [id] int auto_increment primary key,
  [id_catalogo.tempario] int not null default 0,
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
create table [equ_pagoAlquiler] (
  [id] int auto_increment primary key,
  [valorFacturado] decimal(18,4) not null default 0,
  [valorPorCobrar] decimal(18,4) not null default 0,
  [id_documento.alquiler] int not null default 0,
  [fechaesperadapago_ff] datetime,
  [fecha_factura_ff] datetime,
  [pagoAlquiler] varchar(200),
  [id_alquiler] int not null default 0,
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
create table [gen_configuracionServicio] (
  [id] int auto_increment primary key,
  [id_catalogo] int not null default 0,
  [id_tercero] int not null default 0,
  [id_tipoServicio] int not null default 0,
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
create table [dis_obra_catalogo] (
  [id] int auto_increment primary key,
  [cantidad] decimal(18,4) not null default 0,
  [id_catalogo] int not null default 0,
  [id_obra] int not null default 0,
  [promedioDia] decimal(18,4) not null default 0,
  [valorMaximo] decimal(18,4) not null default 0,
  [valorMinimo] decimal(18,4) not null default 0,
  [valorUnitario] decimal(18,4) not null default 0,
  [total] decimal(18,4) as (cantidad * valorUnitario) stored,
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
create table [dis_evento_catalogo] (
  [id] int auto_increment primary key,
  [cantidad] decimal(18,4) not null default 0,
  [equipoAuxiliar] tinyint(1) not null default 0,
  [id_catalogo] int not null default 0,
  [id_evento] int not null default 0,
  [observaciones] text,
  [valorUnitario] decimal(18,4) not null default 0,
  [total] decimal(18,4) not null default 0,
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
create table [lic_catalogo_parametro] (
  [id] int auto_increment primary key,
  [id_catalogo] int not null default 0,
  [id_parametro] int not null default 0,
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
create table [lic_parametro] (
  [id] int auto_increment primary key,
  [parametro] varchar(200),
  [parametro_codigo] varchar(200),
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
create table [cat_catalogo.producto] (
  [id] int primary key,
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
create table [cat_reemplazo_catalogo.equipo] (
  [id] int auto_increment primary key,
  [id_catalogo.equipo] int not null default 0,
  [id_reemplazo] int not null default 0,
  [id_versionEquipo] int not null default 0,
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
create table [equ_cicloHorometro] (
  [id] int auto_increment primary key,
  [id_equipo] int not null default 0,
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
create table [doc_subtipoLectura] (
  [id] int auto_increment primary key,
  [id_subtipoDocumento_origen] int not null default 0,
  [id_subtipoDocumento] int not null default 0,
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
create table [com_comision] (
  [id] int auto_increment primary key,
  [descuentoMaximo] decimal(18,4) not null default 0,
  [descuentoMinimo] decimal(18,4) not null default 0,
  [id_cargo] int not null default 0,
  [id_subTipoCatalogo] int not null default 0,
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
create table [equ_tipoAtributo] (
  [id] int auto_increment primary key,
  [tipoAtributo] varchar(200),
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
create table [doc_estrategiaPrioridad] (
  [id] int auto_increment primary key,
  [estrategiaPrioridad] varchar(200),
  [estrategiaPrioridad_codigo] varchar(200),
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
create table [_idae] (
  [id] int auto_increment primary key,
  [k] varchar(200),
  [v] text,
  [fechaModificacion] datetime,
  [eid] varchar(10),
  [uid] varchar(64),
  [id_usuario_creo] int,
  [fecha_creo] datetime,
  [id_usuario_modifico] int,
  [fecha_modifico] datetime,
  [active] tinyint(1) not null default 1,
  [fechaCreacion] datetime as (fecha_creo) virtual
);

-- Procedimiento y función que el código llama por su nombre de SQL Server (exec _nombreReporteTecnico, dbo.f_dat_fechasemana).
create procedure _nombreReporteTecnico(p_id int) select concat('ReporteTecnico_', p_id) as nombreArchivo;
create function f_dat_fechasemana(p_fecha datetime, p_semana int, p_inicio varchar(1)) returns datetime deterministic
  return str_to_date(concat(year(p_fecha), ' ', lpad(p_semana, 2, '0'), ' Monday'), '%x %v %W') + interval if(p_inicio = '1', 0, 6) day;
-- Documentos con el código recursivo de su sucursal (sugeridos.ascx filtra los pendientes por sucursal).
create view V_documentoSucursal as
  select d.id, d.id_tipodocumento as id_tipoDocumento, s.codigorecursiva as codigoRecursiva from doc_documento d left join ter_sucursal s on s.id = d.id_sucursal;

create view view__idae as
  select t.*
  from [_idae] t;
create view view_alq_tarifa as
  select t.*, j1.[cantidadEjecutado] as [doc_itemDocumento_cantidadEjecutado], j1.[cantidadPlaneado] as [doc_itemDocumento_cantidadPlaneado], j1.[detalle] as [doc_itemDocumento_detalle], j1.[id_catalogo] as [doc_itemDocumento_id_catalogo], j1.[itemDocumento] as [doc_itemDocumento_itemDocumento], j1.[porcdto] as [doc_itemDocumento_porcdto], j1.[porciva] as [doc_itemDocumento_porciva], j1.[valorUnitarioPlaneado] as [doc_itemDocumento_valorUnitarioPlaneado], j1.[totalPlaneado] as [doc_itemDocumento_totalPlaneado], j1.[totalEjecutado] as [doc_itemDocumento_totalEjecutado], j1.[costoPlaneado] as [doc_itemDocumento_costoPlaneado], j1.[costoEjecutado] as [doc_itemDocumento_costoEjecutado], j1.[IVAplaneado] as [doc_itemDocumento_IVAplaneado], j1.[SUBTOTALplaneado] as [doc_itemDocumento_SUBTOTALplaneado], j1.[subtotalEjecutado] as [doc_itemDocumento_subtotalEjecutado], j1.[ivaEjecutado] as [doc_itemDocumento_ivaEjecutado], j1.[cantAuxiliar] as [doc_itemDocumento_cantAuxiliar], j1.[itemDocumento] as [itemdocumento_aux], j2.[detalleAlquiler] as [equ_detalleAlquiler_detalleAlquiler], j2.[detalleAlquiler_codigo] as [equ_detalleAlquiler_detalleAlquiler_codigo], j2.[fechaDespacho_ff] as [equ_detalleAlquiler_fechaDespacho_ff], j2.[fechaDevolucion_ff] as [equ_detalleAlquiler_fechaDevolucion_ff], j2.[detalleAlquiler] as [detalleAlquiler_aux]
  from [alq_tarifa] t
  left join [doc_itemDocumento] j1 on j1.id = t.[id_itemdocumento]
  left join [equ_detalleAlquiler] j2 on j2.id = t.[id_detalleAlquiler];
create view view_cat_atributo as
  select t.*, j1.[id_usoSeccionAtributo] as [cat_seccionAtributo_id_usoSeccionAtributo], j1.[orden] as [cat_seccionAtributo_orden], j1.[seccionAtributo] as [cat_seccionAtributo_seccionAtributo], j1.[seccionAtributo_codigo] as [cat_seccionAtributo_seccionAtributo_codigo], j1.[seccionAtributo] as [seccionAtributo_aux], j2.[tipoAtributo] as [equ_tipoAtributo_tipoAtributo], j2.[tipoAtributo] as [tipoAtributo_aux]
  from [cat_atributo] t
  left join [cat_seccionAtributo] j1 on j1.id = t.[id_seccionAtributo]
  left join [equ_tipoAtributo] j2 on j2.id = t.[id_tipoAtributo];
create view view_cat_catalogo as
  select t.*, j1.[valor] as [gen_impuesto_valor], j1.[impuesto_codigo] as [gen_impuesto_impuesto_codigo], j2.[tipocatalogo] as [cat_tipoCatalogo_tipocatalogo], j2.[tipocatalogo] as [tipoCatalogo_aux], j3.[unidad] as [gen_unidad_unidad], j3.[unidad_codigo] as [gen_unidad_unidad_codigo], j3.[unidad] as [unidad_aux], j4.[subtipoCatalogo] as [cat_subtipoCatalogo_subtipoCatalogo], coalesce(j4.[id_tipoCatalogo], 0) as [cat_subtipoCatalogo_id_tipoCatalogo], j4.[subtipoCatalogo] as [subtipocatalogo_aux]
  from [cat_catalogo] t
  left join [gen_impuesto] j1 on j1.id = t.[id_impuesto]
  left join [cat_tipoCatalogo] j2 on j2.id = t.[id_tipoCatalogo]
  left join [gen_unidad] j3 on j3.id = t.[id_unidad]
  left join [cat_subtipoCatalogo] j4 on j4.id = t.[id_subtipocatalogo];
create view view_cat_catalogo_actividad as
  select t.*, tp.[bloquearCostear] as [bloquearCostear], tp.[catalogo] as [catalogo], tp.[codigoInventario] as [codigoInventario], tp.[id_impuesto] as [id_impuesto], tp.[id_tipoCatalogo] as [id_tipoCatalogo], tp.[id_unidad] as [id_unidad], tp.[precioVenta] as [precioVenta], tp.[id_subtipocatalogo] as [id_subtipocatalogo], tp.[catalogo_codigo] as [catalogo_codigo], tp.[catalogo] as [catalogo.actividad], j1.[valor] as [gen_impuesto_valor], j1.[impuesto_codigo] as [gen_impuesto_impuesto_codigo], j2.[tipocatalogo] as [cat_tipoCatalogo_tipocatalogo], j2.[tipocatalogo] as [tipoCatalogo_aux], j3.[unidad] as [gen_unidad_unidad], j3.[unidad_codigo] as [gen_unidad_unidad_codigo], j3.[unidad] as [unidad_aux], j4.[subtipoCatalogo] as [cat_subtipoCatalogo_subtipoCatalogo], j4.[id_tipoCatalogo] as [cat_subtipoCatalogo_id_tipoCatalogo], j4.[subtipoCatalogo] as [subtipocatalogo_aux], tp.[catalogo_codigo] as [cat_catalogo_actividad_catalogo_codigo], tp.[codigoInventario] as [cat_catalogo_actividad_codigoInventario]
  from [cat_catalogo.actividad] t join [cat_catalogo] tp on tp.id = t.id
  left join [gen_impuesto] j1 on j1.id = tp.[id_impuesto]
  left join [cat_tipoCatalogo] j2 on j2.id = tp.[id_tipoCatalogo]
  left join [gen_unidad] j3 on j3.id = tp.[id_unidad]
  left join [cat_subtipoCatalogo] j4 on j4.id = tp.[id_subtipocatalogo];
create view view_cat_catalogo_bodega as
  select t.*, j1.[bodega] as [gen_bodega_bodega], j1.[bodega_codigo] as [gen_bodega_bodega_codigo], j1.[bodega] as [bodega_aux], j2.[catalogo] as [cat_catalogo_catalogo], j2.[codigoInventario] as [cat_catalogo_codigoInventario], j2.[precioVenta] as [cat_catalogo_precioVenta], j2.[id_subtipocatalogo] as [cat_catalogo_id_subtipocatalogo], j2.[catalogo_codigo] as [cat_catalogo_catalogo_codigo], j2.[catalogo] as [catalogo_aux]
  from [cat_catalogo_bodega] t
  left join [gen_bodega] j1 on j1.id = t.[id_bodega]
  left join [cat_catalogo] j2 on j2.id = t.[id_catalogo];
create view view_cat_catalogo_equipo as
  select t.*, tp.[bloquearCostear] as [bloquearCostear], tp.[catalogo] as [catalogo], tp.[codigoInventario] as [codigoInventario], tp.[id_impuesto] as [id_impuesto], tp.[id_tipoCatalogo] as [id_tipoCatalogo], tp.[id_unidad] as [id_unidad], tp.[precioVenta] as [precioVenta], tp.[id_subtipocatalogo] as [id_subtipocatalogo], tp.[catalogo_codigo] as [catalogo_codigo], tp.[catalogo] as [catalogo.equipo], j1.[valor] as [gen_impuesto_valor], j1.[impuesto_codigo] as [gen_impuesto_impuesto_codigo], j2.[tipocatalogo] as [cat_tipoCatalogo_tipocatalogo], j2.[tipocatalogo] as [tipoCatalogo_aux], j3.[unidad] as [gen_unidad_unidad], j3.[unidad_codigo] as [gen_unidad_unidad_codigo], j3.[unidad] as [unidad_aux], j4.[subtipoCatalogo] as [cat_subtipoCatalogo_subtipoCatalogo], j4.[id_tipoCatalogo] as [cat_subtipoCatalogo_id_tipoCatalogo], j4.[subtipoCatalogo] as [subtipocatalogo_aux], j5.[familia] as [gen_familia_familia], j5.[familia_codigo] as [gen_familia_familia_codigo], j5.[padre_familia_codigo] as [gen_familia_padre_familia_codigo], j5.[familia] as [familia_aux], t.[id_familia] as [cat_catalogo_equipo_id_familia], t.[manejaHorometro] as [cat_catalogo_equipo_manejahorometro], tp.[id_subtipocatalogo] as [cat_catalogo_equipo_id_subTipoCatalogo], tp.[codigoInventario] as [cat_catalogo_equipo_codigoInventario]
  from [cat_catalogo.equipo] t join [cat_catalogo] tp on tp.id = t.id
  left join [gen_impuesto] j1 on j1.id = tp.[id_impuesto]
  left join [cat_tipoCatalogo] j2 on j2.id = tp.[id_tipoCatalogo]
  left join [gen_unidad] j3 on j3.id = tp.[id_unidad]
  left join [cat_subtipoCatalogo] j4 on j4.id = tp.[id_subtipocatalogo]
  left join [gen_familia] j5 on j5.id = t.[id_familia];
create view view_cat_catalogo_equipo_atributo as
  select t.*, j1.[esVariable] as [cat_atributo_esVariable], j1.[id_seccionAtributo] as [cat_atributo_id_seccionAtributo], j1.[id_tipoAtributo] as [cat_atributo_id_tipoAtributo], j1.[atributo] as [cat_atributo_atributo], j1.[atributo_codigo] as [cat_atributo_atributo_codigo], j1.[atributo] as [atributo_aux], j2p.[catalogo] as [cat_catalogo_equipo_catalogo], j2p.[codigoInventario] as [cat_catalogo_equipo_codigoInventario], j2p.[id_subtipocatalogo] as [cat_catalogo_equipo_id_subtipocatalogo], j2p.[catalogo_codigo] as [cat_catalogo_equipo_catalogo_codigo], j2.[id_familia] as [cat_catalogo_equipo_id_familia], j2.[manejaHorometro] as [cat_catalogo_equipo_manejaHorometro], j2p.[catalogo] as [catalogo.equipo_aux], j2p.[catalogo] as [cat_catalogo.equipo_catalogo.equipo], j2.[manejaHorometro] as [cat_catalogo.equipo_manejaHorometro], j2.[garantiaHoras] as [cat_catalogo.equipo_garantiahoras], j2.[garantiameses] as [cat_catalogo.equipo_garantiameses]
  from [cat_catalogo.equipo_atributo] t
  left join [cat_atributo] j1 on j1.id = t.[id_atributo]
  left join [cat_catalogo.equipo] j2 on j2.id = t.[id_catalogo.equipo]
  left join [cat_catalogo] j2p on j2p.id = j2.id;
create view view_cat_catalogo_equipo_catalogo_tempario as
  select t.*, j1p.[catalogo] as [cat_catalogo_equipo_catalogo], j1p.[codigoInventario] as [cat_catalogo_equipo_codigoInventario], j1p.[id_subtipocatalogo] as [cat_catalogo_equipo_id_subtipocatalogo], j1p.[catalogo_codigo] as [cat_catalogo_equipo_catalogo_codigo], j1.[id_familia] as [cat_catalogo_equipo_id_familia], j1.[manejaHorometro] as [cat_catalogo_equipo_manejaHorometro], j1p.[catalogo] as [catalogo.equipo_aux], j2p.[catalogo] as [cat_catalogo_tempario_catalogo], j2p.[catalogo_codigo] as [cat_catalogo_tempario_catalogo_codigo], j2p.[catalogo] as [catalogo.tempario_aux], j2p.[catalogo] as [cat_catalogo.tempario_catalogo.tempario], j2.[duracionEstimada] as [cat_catalogo.tempario_duracionEstimada], j2.[esCiclico] as [cat_catalogo.tempario_esCiclico], j2.[detieneEquipos] as [cat_catalogo.tempario_detieneEquipos], j2.[horasDetencion] as [cat_catalogo.tempario_horasDetencion], j2.[periodoHoras] as [cat_catalogo.tempario_periodoHoras], j2.[facturaTodo] as [cat_catalogo.tempario_facturaTodo], j2.[periodoDias] as [cat_catalogo.tempario_periodoDias], j2.[porcGarantia] as [cat_catalogo.tempario_porcGarantia], j2.[porcTropicalizacion] as [cat_catalogo.tempario_porcTropicalizacion], j1p.[catalogo] as [cat_catalogo.equipo_catalogo.equipo], j1.[manejaHorometro] as [cat_catalogo.equipo_manejaHorometro], j1.[garantiaHoras] as [cat_catalogo.equipo_garantiahoras], j1.[garantiameses] as [cat_catalogo.equipo_garantiameses]
  from [cat_catalogo.equipo_catalogo.tempario] t
  left join [cat_catalogo.equipo] j1 on j1.id = t.[id_catalogo.equipo]
  left join [cat_catalogo] j1p on j1p.id = j1.id
  left join [cat_catalogo.tempario] j2 on j2.id = t.[id_catalogo.tempario]
  left join [cat_catalogo] j2p on j2p.id = j2.id;
create view view_cat_catalogo_equipo_pruebaCheckList as
  select t.*, j1p.[catalogo] as [cat_catalogo_equipo_catalogo], j1p.[codigoInventario] as [cat_catalogo_equipo_codigoInventario], j1p.[id_subtipocatalogo] as [cat_catalogo_equipo_id_subtipocatalogo], j1p.[catalogo_codigo] as [cat_catalogo_equipo_catalogo_codigo], j1.[id_familia] as [cat_catalogo_equipo_id_familia], j1.[manejaHorometro] as [cat_catalogo_equipo_manejaHorometro], j1p.[catalogo] as [catalogo.equipo_aux], j2.[pruebaCheckList] as [cat_pruebaCheckList_pruebaCheckList], j2.[pruebachecklist_codigo] as [cat_pruebaCheckList_pruebachecklist_codigo], j2.[pruebaCheckList] as [pruebaCheckList_aux], j1p.[catalogo] as [cat_catalogo.equipo_catalogo.equipo], j1.[manejaHorometro] as [cat_catalogo.equipo_manejaHorometro], j1.[garantiaHoras] as [cat_catalogo.equipo_garantiahoras], j1.[garantiameses] as [cat_catalogo.equipo_garantiameses]
  from [cat_catalogo.equipo_pruebaCheckList] t
  left join [cat_catalogo.equipo] j1 on j1.id = t.[id_catalogo.equipo]
  left join [cat_catalogo] j1p on j1p.id = j1.id
  left join [cat_pruebaCheckList] j2 on j2.id = t.[id_pruebaCheckList];
create view view_cat_catalogo_listaPrecio as
  select t.*, j1.[catalogo] as [cat_catalogo_catalogo], j1.[codigoInventario] as [cat_catalogo_codigoInventario], j1.[precioVenta] as [cat_catalogo_precioVenta], j1.[id_subtipocatalogo] as [cat_catalogo_id_subtipocatalogo], j1.[catalogo_codigo] as [cat_catalogo_catalogo_codigo], j1.[catalogo] as [catalogo_aux], j2.[id_moneda] as [cat_listaPrecio_id_moneda], j2.[listaPrecio] as [cat_listaPrecio_listaPrecio], j2.[listaPrecio] as [listaPrecio_aux]
  from [cat_catalogo_listaPrecio] t
  left join [cat_catalogo] j1 on j1.id = t.[id_catalogo]
  left join [cat_listaPrecio] j2 on j2.id = t.[id_listaPrecio];
create view view_cat_catalogo_otro as
  select t.*, tp.[bloquearCostear] as [bloquearCostear], tp.[catalogo] as [catalogo], tp.[codigoInventario] as [codigoInventario], tp.[id_impuesto] as [id_impuesto], tp.[id_tipoCatalogo] as [id_tipoCatalogo], tp.[id_unidad] as [id_unidad], tp.[precioVenta] as [precioVenta], tp.[id_subtipocatalogo] as [id_subtipocatalogo], tp.[catalogo_codigo] as [catalogo_codigo], tp.[catalogo] as [catalogo.otro], j1.[valor] as [gen_impuesto_valor], j1.[impuesto_codigo] as [gen_impuesto_impuesto_codigo], j2.[tipocatalogo] as [cat_tipoCatalogo_tipocatalogo], j2.[tipocatalogo] as [tipoCatalogo_aux], j3.[unidad] as [gen_unidad_unidad], j3.[unidad_codigo] as [gen_unidad_unidad_codigo], j3.[unidad] as [unidad_aux], j4.[subtipoCatalogo] as [cat_subtipoCatalogo_subtipoCatalogo], j4.[id_tipoCatalogo] as [cat_subtipoCatalogo_id_tipoCatalogo], j4.[subtipoCatalogo] as [subtipocatalogo_aux], tp.[codigoInventario] as [cat_catalogo_otro_codigoInventario], tp.[catalogo_codigo] as [cat_catalogo_otro_catalogo_codigo], tp.[precioVenta] as [cat_catalogo_otro_precioventa], j4.[id_tipoCatalogo] as [cat_catalogo_otro_cat_subtipocatalogo_id_tipocatalogo]
  from [cat_catalogo.otro] t join [cat_catalogo] tp on tp.id = t.id
  left join [gen_impuesto] j1 on j1.id = tp.[id_impuesto]
  left join [cat_tipoCatalogo] j2 on j2.id = tp.[id_tipoCatalogo]
  left join [gen_unidad] j3 on j3.id = tp.[id_unidad]
  left join [cat_subtipoCatalogo] j4 on j4.id = tp.[id_subtipocatalogo];
create view view_cat_catalogo_producto as
  select t.*, tp.[bloquearCostear] as [bloquearCostear], tp.[catalogo] as [catalogo], tp.[codigoInventario] as [codigoInventario], tp.[id_impuesto] as [id_impuesto], tp.[id_tipoCatalogo] as [id_tipoCatalogo], tp.[id_unidad] as [id_unidad], tp.[precioVenta] as [precioVenta], tp.[id_subtipocatalogo] as [id_subtipocatalogo], tp.[catalogo_codigo] as [catalogo_codigo], tp.[catalogo] as [catalogo.producto], j1.[valor] as [gen_impuesto_valor], j1.[impuesto_codigo] as [gen_impuesto_impuesto_codigo], j2.[tipocatalogo] as [cat_tipoCatalogo_tipocatalogo], j2.[tipocatalogo] as [tipoCatalogo_aux], j3.[unidad] as [gen_unidad_unidad], j3.[unidad_codigo] as [gen_unidad_unidad_codigo], j3.[unidad] as [unidad_aux], j4.[subtipoCatalogo] as [cat_subtipoCatalogo_subtipoCatalogo], j4.[id_tipoCatalogo] as [cat_subtipoCatalogo_id_tipoCatalogo], j4.[subtipoCatalogo] as [subtipocatalogo_aux]
  from [cat_catalogo.producto] t join [cat_catalogo] tp on tp.id = t.id
  left join [gen_impuesto] j1 on j1.id = tp.[id_impuesto]
  left join [cat_tipoCatalogo] j2 on j2.id = tp.[id_tipoCatalogo]
  left join [gen_unidad] j3 on j3.id = tp.[id_unidad]
  left join [cat_subtipoCatalogo] j4 on j4.id = tp.[id_subtipocatalogo];
create view view_cat_catalogo_repuesto as
  select t.*, tp.[bloquearCostear] as [bloquearCostear], tp.[catalogo] as [catalogo], tp.[id_impuesto] as [id_impuesto], tp.[id_tipoCatalogo] as [id_tipoCatalogo], tp.[id_unidad] as [id_unidad], tp.[precioVenta] as [precioVenta], j1.[valor] as [gen_impuesto_valor], j1.[impuesto_codigo] as [gen_impuesto_impuesto_codigo], j2.[tipocatalogo] as [cat_tipoCatalogo_tipocatalogo], j2.[tipocatalogo] as [tipoCatalogo_aux], j3.[unidad] as [gen_unidad_unidad], j3.[unidad_codigo] as [gen_unidad_unidad_codigo], j3.[unidad] as [unidad_aux], j4.[subtipoCatalogo] as [cat_subtipoCatalogo_subtipoCatalogo], j4.[id_tipoCatalogo] as [cat_subtipoCatalogo_id_tipoCatalogo], j4.[subtipoCatalogo] as [subTipoCatalogo_aux], t.[codigoInventario] as [cat_catalogo_repuesto_codigoInventario], t.[catalogo_codigo] as [cat_catalogo_repuesto_catalogo_codigo]
  from [cat_catalogo.repuesto] t join [cat_catalogo] tp on tp.id = t.id
  left join [gen_impuesto] j1 on j1.id = tp.[id_impuesto]
  left join [cat_tipoCatalogo] j2 on j2.id = tp.[id_tipoCatalogo]
  left join [gen_unidad] j3 on j3.id = tp.[id_unidad]
  left join [cat_subtipoCatalogo] j4 on j4.id = t.[id_subTipoCatalogo];
create view view_cat_catalogo_tempario as
  select t.*, tp.[bloquearCostear] as [bloquearCostear], tp.[catalogo] as [catalogo], tp.[codigoInventario] as [codigoInventario], tp.[id_impuesto] as [id_impuesto], tp.[id_tipoCatalogo] as [id_tipoCatalogo], tp.[id_unidad] as [id_unidad], tp.[precioVenta] as [precioVenta], tp.[id_subtipocatalogo] as [id_subtipocatalogo], tp.[catalogo_codigo] as [catalogo_codigo], tp.[catalogo] as [catalogo.tempario], j1.[valor] as [gen_impuesto_valor], j1.[impuesto_codigo] as [gen_impuesto_impuesto_codigo], j2.[tipocatalogo] as [cat_tipoCatalogo_tipocatalogo], j2.[tipocatalogo] as [tipoCatalogo_aux], j3.[unidad] as [gen_unidad_unidad], j3.[unidad_codigo] as [gen_unidad_unidad_codigo], j3.[unidad] as [unidad_aux], j4.[subtipoCatalogo] as [cat_subtipoCatalogo_subtipoCatalogo], j4.[id_tipoCatalogo] as [cat_subtipoCatalogo_id_tipoCatalogo], j4.[subtipoCatalogo] as [subtipocatalogo_aux]
  from [cat_catalogo.tempario] t join [cat_catalogo] tp on tp.id = t.id
  left join [gen_impuesto] j1 on j1.id = tp.[id_impuesto]
  left join [cat_tipoCatalogo] j2 on j2.id = tp.[id_tipoCatalogo]
  left join [gen_unidad] j3 on j3.id = tp.[id_unidad]
  left join [cat_subtipoCatalogo] j4 on j4.id = tp.[id_subtipocatalogo];
create view view_cat_detalleRepuesto as
  select t.*, j1.[codigoInventario] as [cat_catalogo_repuesto_codigoInventario], j1.[catalogo_codigo] as [cat_catalogo_repuesto_catalogo_codigo], j1.[catalogo.repuesto] as [cat_catalogo_repuesto_catalogo.repuesto], j1.[catalogo.repuesto] as [catalogo.repuesto_aux], j2.[codigoInventario] as [cat_catalogo_repuesto_hijo_codigoInventario], j2.[catalogo_codigo] as [cat_catalogo_repuesto_hijo_catalogo_codigo], j2.[catalogo.repuesto] as [cat_catalogo_repuesto_hijo_catalogo.repuesto], j2.[catalogo.repuesto] as [catalogo.repuesto_hijo_aux], j1.[catalogo.repuesto] as [cat_catalogo.repuesto_catalogo.repuesto], j2.[catalogo.repuesto] as [cat_catalogo.repuesto_hijo_catalogo.repuesto]
  from [cat_detalleRepuesto] t
  left join [cat_catalogo.repuesto] j1 on j1.id = t.[id_catalogo.repuesto]
  left join [cat_catalogo] j1p on j1p.id = j1.id
  left join [cat_catalogo.repuesto] j2 on j2.id = t.[id_catalogo.repuesto_hijo]
  left join [cat_catalogo] j2p on j2p.id = j2.id;
create view view_cat_detalleTempario as
  select t.*, j1p.[catalogo] as [cat_catalogo_tempario_catalogo], j1p.[catalogo_codigo] as [cat_catalogo_tempario_catalogo_codigo], j1p.[catalogo] as [catalogo.tempario_aux], j2.[catalogo] as [cat_catalogo_catalogo], j2.[codigoInventario] as [cat_catalogo_codigoInventario], j2.[precioVenta] as [cat_catalogo_precioVenta], j2.[id_subtipocatalogo] as [cat_catalogo_id_subtipocatalogo], j2.[catalogo_codigo] as [cat_catalogo_catalogo_codigo], j2.[catalogo] as [catalogo_aux], j3.[sistema] as [cat_sistema_sistema], j3.[sistema] as [Sistema_aux], j4.[detalleTempario] as [cat_detalleTempario_padre_detalleTempario], j4.[detalleTempario] as [detalleTempario_padre_aux], j1p.[catalogo] as [cat_catalogo.tempario_catalogo.tempario], j1.[duracionEstimada] as [cat_catalogo.tempario_duracionEstimada], j1.[esCiclico] as [cat_catalogo.tempario_esCiclico], j1.[detieneEquipos] as [cat_catalogo.tempario_detieneEquipos], j1.[horasDetencion] as [cat_catalogo.tempario_horasDetencion], j1.[periodoHoras] as [cat_catalogo.tempario_periodoHoras], j1.[facturaTodo] as [cat_catalogo.tempario_facturaTodo], j1.[periodoDias] as [cat_catalogo.tempario_periodoDias], j1.[porcGarantia] as [cat_catalogo.tempario_porcGarantia], j1.[porcTropicalizacion] as [cat_catalogo.tempario_porcTropicalizacion]
  from [cat_detalleTempario] t
  left join [cat_catalogo.tempario] j1 on j1.id = t.[id_catalogo.tempario]
  left join [cat_catalogo] j1p on j1p.id = j1.id
  left join [cat_catalogo] j2 on j2.id = t.[id_catalogo]
  left join [cat_sistema] j3 on j3.id = t.[id_Sistema]
  left join [cat_detalleTempario] j4 on j4.id = t.[id_detalleTempario_padre];
create view view_cat_dimension as
  select t.*
  from [cat_dimension] t;
create view view_cat_listaPrecio as
  select t.*, j1.[moneda] as [gen_moneda_moneda], j1.[moneda] as [moneda_aux]
  from [cat_listaPrecio] t
  left join [gen_moneda] j1 on j1.id = t.[id_moneda];
create view view_cat_posicion as
  select t.*, j1p.[catalogo] as [cat_catalogo_equipo_componente_catalogo], j1p.[catalogo_codigo] as [cat_catalogo_equipo_componente_catalogo_codigo], j1p.[catalogo] as [catalogo.equipo_componente_aux], j2p.[catalogo] as [cat_catalogo_equipo_equipo_catalogo], j2p.[catalogo_codigo] as [cat_catalogo_equipo_equipo_catalogo_codigo], j2p.[catalogo] as [catalogo.equipo_equipo_aux], j3.[dimension] as [cat_dimension_x_dimension], j3.[dimension] as [dimension_x_aux], j4.[dimension] as [cat_dimension_y_dimension], j4.[dimension] as [dimension_y_aux], j5.[dimension] as [cat_dimension_z_dimension], j5.[dimension] as [dimension_z_aux], j1p.[catalogo] as [cat_catalogo.equipo_componente_catalogo.equipo]
  from [cat_posicion] t
  left join [cat_catalogo.equipo] j1 on j1.id = t.[id_catalogo.equipo_componente]
  left join [cat_catalogo] j1p on j1p.id = j1.id
  left join [cat_catalogo.equipo] j2 on j2.id = t.[id_catalogo.equipo_equipo]
  left join [cat_catalogo] j2p on j2p.id = j2.id
  left join [cat_dimension] j3 on j3.id = t.[id_dimension_x]
  left join [cat_dimension] j4 on j4.id = t.[id_dimension_y]
  left join [cat_dimension] j5 on j5.id = t.[id_dimension_z];
create view view_cat_pruebaCheckList as
  select t.*
  from [cat_pruebaCheckList] t;
create view view_cat_pruebaCheckList_atributo as
  select t.*, j1.[esVariable] as [cat_atributo_esVariable], j1.[id_seccionAtributo] as [cat_atributo_id_seccionAtributo], j1.[id_tipoAtributo] as [cat_atributo_id_tipoAtributo], j1.[atributo] as [cat_atributo_atributo], j1.[atributo_codigo] as [cat_atributo_atributo_codigo], j1.[atributo] as [atributo_aux], j2.[pruebaCheckList] as [cat_pruebaCheckList_pruebaCheckList], j2.[pruebachecklist_codigo] as [cat_pruebaCheckList_pruebachecklist_codigo], j2.[pruebaCheckList] as [pruebaCheckList_aux]
  from [cat_pruebaCheckList_atributo] t
  left join [cat_atributo] j1 on j1.id = t.[id_atributo]
  left join [cat_pruebaCheckList] j2 on j2.id = t.[id_pruebaCheckList];
create view view_cat_reemplazo as
  select t.*, j1.[codigoInventario] as [cat_catalogo_repuesto_codigoInventario], j1.[catalogo_codigo] as [cat_catalogo_repuesto_catalogo_codigo], j1.[catalogo.repuesto] as [cat_catalogo_repuesto_catalogo.repuesto], j1.[catalogo.repuesto] as [catalogo.repuesto_aux], j2.[codigoInventario] as [cat_catalogo_repuesto_1_codigoInventario], j2.[catalogo_codigo] as [cat_catalogo_repuesto_1_catalogo_codigo], j2.[catalogo.repuesto] as [cat_catalogo_repuesto_1_catalogo.repuesto], j2.[catalogo.repuesto] as [catalogo.repuesto_1_aux], j1.[catalogo.repuesto] as [cat_catalogo.repuesto_catalogo.repuesto], j2.[catalogo.repuesto] as [cat_catalogo.repuesto_1_catalogo.repuesto]
  from [cat_reemplazo] t
  left join [cat_catalogo.repuesto] j1 on j1.id = t.[id_catalogo.repuesto]
  left join [cat_catalogo] j1p on j1p.id = j1.id
  left join [cat_catalogo.repuesto] j2 on j2.id = t.[id_catalogo.repuesto_1]
  left join [cat_catalogo] j2p on j2p.id = j2.id;
create view view_cat_reemplazo_catalogo_equipo as
  select t.*, j1p.[catalogo] as [cat_catalogo_equipo_catalogo], j1p.[codigoInventario] as [cat_catalogo_equipo_codigoInventario], j1p.[id_subtipocatalogo] as [cat_catalogo_equipo_id_subtipocatalogo], j1p.[catalogo_codigo] as [cat_catalogo_equipo_catalogo_codigo], j1.[id_familia] as [cat_catalogo_equipo_id_familia], j1.[manejaHorometro] as [cat_catalogo_equipo_manejaHorometro], j1p.[catalogo] as [catalogo.equipo_aux], j2.[versionequipo] as [cat_versionEquipo_versionequipo], j2.[versionequipo] as [versionEquipo_aux], j4.[codigoInventario] as [cat_reemplazo_cat_catalogo_repuesto_1_codigoInventario], j1p.[catalogo] as [cat_catalogo.equipo_catalogo.equipo], j1.[manejaHorometro] as [cat_catalogo.equipo_manejaHorometro], j1.[garantiaHoras] as [cat_catalogo.equipo_garantiahoras], j1.[garantiameses] as [cat_catalogo.equipo_garantiameses]
  from [cat_reemplazo_catalogo.equipo] t
  left join [cat_catalogo.equipo] j1 on j1.id = t.[id_catalogo.equipo]
  left join [cat_catalogo] j1p on j1p.id = j1.id
  left join [cat_versionEquipo] j2 on j2.id = t.[id_versionEquipo]
  left join [cat_reemplazo] j3 on j3.id = t.[id_reemplazo]
  left join [cat_catalogo.repuesto] j4 on j4.id = j3.[id_catalogo.repuesto_1]
  left join [cat_catalogo] j4p on j4p.id = j4.id;
create view view_cat_seccionAtributo as
  select t.*
  from [cat_seccionAtributo] t;
create view view_cat_sistema as
  select t.*
  from [cat_sistema] t;
create view view_cat_sistema_catalogo_equipo as
  select t.*, j1p.[catalogo] as [cat_catalogo_equipo_catalogo], j1p.[codigoInventario] as [cat_catalogo_equipo_codigoInventario], j1p.[id_subtipocatalogo] as [cat_catalogo_equipo_id_subtipocatalogo], j1p.[catalogo_codigo] as [cat_catalogo_equipo_catalogo_codigo], j1.[id_familia] as [cat_catalogo_equipo_id_familia], j1.[manejaHorometro] as [cat_catalogo_equipo_manejaHorometro], j1p.[catalogo] as [catalogo.equipo_aux], j2.[sistema] as [cat_sistema_sistema], j2.[sistema] as [sistema_aux], j3.[versionequipo] as [cat_versionEquipo_versionequipo], j3.[versionequipo] as [versionEquipo_aux], j1p.[catalogo] as [cat_catalogo.equipo_catalogo.equipo], j1.[manejaHorometro] as [cat_catalogo.equipo_manejaHorometro], j1.[garantiaHoras] as [cat_catalogo.equipo_garantiahoras], j1.[garantiameses] as [cat_catalogo.equipo_garantiameses]
  from [cat_sistema_catalogo.equipo] t
  left join [cat_catalogo.equipo] j1 on j1.id = t.[id_catalogo.equipo]
  left join [cat_catalogo] j1p on j1p.id = j1.id
  left join [cat_sistema] j2 on j2.id = t.[id_sistema]
  left join [cat_versionEquipo] j3 on j3.id = t.[id_versionEquipo];
create view view_cat_subtipoCatalogo as
  select t.*, j1.[tipocatalogo] as [cat_tipoCatalogo_tipocatalogo], j1.[tipocatalogo] as [tipoCatalogo_aux]
  from [cat_subtipoCatalogo] t
  left join [cat_tipoCatalogo] j1 on j1.id = t.[id_tipoCatalogo];
create view view_cat_tarifaCatalogo as
  select t.*, j1.[catalogo] as [cat_catalogo_elemento_catalogo], j1.[catalogo_codigo] as [cat_catalogo_elemento_catalogo_codigo], j1.[catalogo] as [catalogo_elemento_aux], j2.[catalogo] as [cat_catalogo_tarifa_catalogo], j2.[codigoInventario] as [cat_catalogo_tarifa_codigoInventario], j2.[precioVenta] as [cat_catalogo_tarifa_precioVenta], j2.[catalogo_codigo] as [cat_catalogo_tarifa_catalogo_codigo], j2.[catalogo] as [catalogo_tarifa_aux]
  from [cat_tarifaCatalogo] t
  left join [cat_catalogo] j1 on j1.id = t.[id_catalogo_elemento]
  left join [cat_catalogo] j2 on j2.id = t.[id_catalogo_tarifa];
create view view_cat_tarifaRango as
  select t.*, j1.[tarifa] as [alq_tarifa_tarifa], j1.[horasincluidas] as [alq_tarifa_horasincluidas], j1.[tarifa] as [tarifa_aux]
  from [cat_tarifaRango] t
  left join [alq_tarifa] j1 on j1.id = t.[id_tarifa];
create view view_cat_tipoCatalogo as
  select t.*
  from [cat_tipoCatalogo] t;
create view view_cat_tipoCatalogo_listaPrecio as
  select t.*, j1.[id_moneda] as [cat_listaPrecio_id_moneda], j1.[listaPrecio] as [cat_listaPrecio_listaPrecio], j1.[listaPrecio] as [listaPrecio_aux], j2.[tipocatalogo] as [cat_tipoCatalogo_tipocatalogo], j2.[tipocatalogo] as [tipoCatalogo_aux]
  from [cat_tipoCatalogo_listaPrecio] t
  left join [cat_listaPrecio] j1 on j1.id = t.[id_listaPrecio]
  left join [cat_tipoCatalogo] j2 on j2.id = t.[id_tipoCatalogo];
create view view_cat_versionEquipo as
  select t.*, j1p.[catalogo] as [cat_catalogo_equipo_catalogo], j1p.[codigoInventario] as [cat_catalogo_equipo_codigoInventario], j1p.[id_subtipocatalogo] as [cat_catalogo_equipo_id_subtipocatalogo], j1p.[catalogo_codigo] as [cat_catalogo_equipo_catalogo_codigo], j1.[id_familia] as [cat_catalogo_equipo_id_familia], j1.[manejaHorometro] as [cat_catalogo_equipo_manejaHorometro], j1p.[catalogo] as [catalogo.equipo_aux], j1p.[catalogo] as [cat_catalogo.equipo_catalogo.equipo], j1.[manejaHorometro] as [cat_catalogo.equipo_manejaHorometro], j1.[garantiaHoras] as [cat_catalogo.equipo_garantiahoras], j1.[garantiameses] as [cat_catalogo.equipo_garantiameses]
  from [cat_versionEquipo] t
  left join [cat_catalogo.equipo] j1 on j1.id = t.[id_catalogo.equipo]
  left join [cat_catalogo] j1p on j1p.id = j1.id;
create view view_cat_versionEquipo_detalleTempario as
  select t.*, j1.[detalleTempario] as [cat_detalleTempario_detalleTempario], j1.[detalleTempario] as [detalleTempario_aux], j2.[versionequipo] as [cat_versionEquipo_versionequipo], j2.[versionequipo] as [versionEquipo_aux]
  from [cat_versionEquipo_detalleTempario] t
  left join [cat_detalleTempario] j1 on j1.id = t.[id_detalleTempario]
  left join [cat_versionEquipo] j2 on j2.id = t.[id_versionEquipo];
create view view_cnt_contrato as
  select t.*, j1.[tipoContrato] as [cnt_tipoContrato_tipoContrato], j1.[tipoContrato] as [tipoContrato_aux], j2.[tipoServicio] as [gen_tipoServicio_tipoServicio], j2.[tipoServicio] as [tipoServicio_aux], j3.[subtipoDocumento] as [doc_subtipoDocumento_solicitud_subtipoDocumento], j3.[subtipoDocumento_codigo] as [doc_subtipoDocumento_solicitud_subtipoDocumento_codigo], j3.[subtipoDocumento] as [subtipoDocumento_solicitud_aux]
  from [cnt_contrato] t
  left join [cnt_tipoContrato] j1 on j1.id = t.[id_tipoContrato]
  left join [gen_tipoServicio] j2 on j2.id = t.[id_tipoServicio]
  left join [doc_subtipoDocumento] j3 on j3.id = t.[id_subtipoDocumento_solicitud];
create view view_cnt_contratoDetalleVisita as
  select t.*
  from [cnt_contratoDetalleVisita] t;
create view view_cnt_contratoEquipo as
  select t.*, j1.[equipo] as [equ_equipo_equipo], j1.[equipo_codigo] as [equ_equipo_equipo_codigo], j1.[equipo_serial] as [equ_equipo_equipo_serial], j1.[horometroActual] as [equ_equipo_horometroActual], j1.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j1.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j1.[equipo] as [equipo_aux]
  from [cnt_contratoEquipo] t
  left join [equ_equipo] j1 on j1.id = t.[id_equipo];
create view view_cnt_corrimientoVisitaFija as
  select t.*
  from [cnt_corrimientoVisitaFija] t;
create view view_cnt_tipoContrato as
  select t.*
  from [cnt_tipoContrato] t;
create view view_cnt_visitaFija as
  select t.*, j1.[id_equipo] as [cnt_contratoEquipo_id_equipo], j2p.[contacto] as [doc_documento_ot_contacto], j2p.[documento_numero] as [doc_documento_ot_documento_numero], j2p.[fecha_fh] as [doc_documento_ot_fecha_fh], j2p.[fechaCierre_ff] as [doc_documento_ot_fechaCierre_ff], j2p.[fechaLimite_fh] as [doc_documento_ot_fechaLimite_fh], j2p.[fechaSugerida_fh] as [doc_documento_ot_fechaSugerida_fh], j2p.[id_departamentoSolicitud] as [doc_documento_ot_id_departamentoSolicitud], j2p.[id_documento] as [doc_documento_ot_id_documento], j2.[id_equipo] as [doc_documento_ot_id_equipo], j2p.[id_estadoTipoDocumento] as [doc_documento_ot_id_estadoTipoDocumento], j2p.[id_prioridadDocumento] as [doc_documento_ot_id_prioridadDocumento], j2p.[id_subtipoDocumento] as [doc_documento_ot_id_subtipoDocumento], j2p.[id_tercero_cliente] as [doc_documento_ot_id_tercero_cliente], j2p.[id_tercero_proveedor] as [doc_documento_ot_id_tercero_proveedor], j2p.[id_zona] as [doc_documento_ot_id_zona], j2p.[motivoServicio] as [doc_documento_ot_motivoServicio], j2p.[prefijo] as [doc_documento_ot_prefijo], j2p.[telefono] as [doc_documento_ot_telefono], j2.[direccionUbicacion] as [doc_documento_ot_direccionUbicacion], j2.[documento.ot] as [doc_documento_ot_documento.ot], j2.[documento_codigo] as [doc_documento_ot_documento_codigo], j2.[enTaller] as [doc_documento_ot_enTaller], j2.[id_tipoServicio] as [doc_documento_ot_id_tipoServicio], j2.[trabajos] as [doc_documento_ot_trabajos], j2.[documento.ot] as [documento.ot_aux], j2.[id_equipo] as [doc_documento.ot_id_equipo], j3.[estadoTipoDocumento_codigo] as [doc_documento_ot_doc_estadoTipoDocumento__doTipoDocumento_codigo], j4.[subtipoDocumento] as [doc_documento_ot_doc_subtipodocumento_subtipodocumento], j4.[prefijo] as [doc_documento_ot_doc_subtipodocumento_prefijo], j5.[tercero] as [doc_documento_ot_ter_tercero_cliente_tercero], j3.[estadoTipoDocumento] as [doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento], j3.[editaDocumento] as [doc_documento_ot_doc_estadoTipoDocumento_editaDocumento]
  from [cnt_visitaFija] t
  left join [cnt_contratoEquipo] j1 on j1.id = t.[id_contratoEquipo]
  left join [doc_documento.ot] j2 on j2.id = t.[id_documento.ot]
  left join [doc_documento] j2p on j2p.id = j2.id
  left join [doc_estadoTipoDocumento] j3 on j3.id = j2p.[id_estadoTipoDocumento]
  left join [doc_subtipoDocumento] j4 on j4.id = j2p.[id_subtipoDocumento]
  left join [ter_tercero] j5 on j5.id = j2p.[id_tercero_cliente];
create view view_cnt_visitaFija_catalogo as
  select t.*
  from [cnt_visitaFija_catalogo] t;
create view view_com_comision as
  select t.*, j1.[cargo] as [seg_cargo_cargo], j1.[esTecnico] as [seg_cargo_esTecnico], j1.[escoordinador] as [seg_cargo_escoordinador], j1.[cargo] as [cargo_aux], j2.[subtipoCatalogo] as [cat_subtipoCatalogo_subtipoCatalogo], j2.[id_tipoCatalogo] as [cat_subtipoCatalogo_id_tipoCatalogo], j2.[subtipoCatalogo] as [subTipoCatalogo_aux]
  from [com_comision] t
  left join [seg_cargo] j1 on j1.id = t.[id_cargo]
  left join [cat_subtipoCatalogo] j2 on j2.id = t.[id_subTipoCatalogo];
create view view_dis_evento as
  select t.*, j1.[equipo] as [equ_equipo_equipo], j1.[equipo_codigo] as [equ_equipo_equipo_codigo], j1.[equipo_serial] as [equ_equipo_equipo_serial], j1.[horometroActual] as [equ_equipo_horometroActual], j1.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j1.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j1.[equipo] as [equipo_aux], j2.[falla] as [equ_falla_falla], j2.[falla_codigo] as [equ_falla_falla_codigo], j2.[procedimiento] as [equ_falla_procedimiento], j2.[falla] as [falla_aux]
  from [dis_evento] t
  left join [equ_equipo] j1 on j1.id = t.[id_equipo]
  left join [equ_falla] j2 on j2.id = t.[id_falla];
create view view_dis_evento_catalogo as
  select t.*, j1.[catalogo] as [cat_catalogo_catalogo], j1.[codigoInventario] as [cat_catalogo_codigoInventario], j1.[precioVenta] as [cat_catalogo_precioVenta], j1.[id_subtipocatalogo] as [cat_catalogo_id_subtipocatalogo], j1.[catalogo_codigo] as [cat_catalogo_catalogo_codigo], j1.[catalogo] as [catalogo_aux], j2.[evento] as [dis_evento_evento], j2.[id_falla] as [dis_evento_id_falla], j2.[evento] as [evento_aux]
  from [dis_evento_catalogo] t
  left join [cat_catalogo] j1 on j1.id = t.[id_catalogo]
  left join [dis_evento] j2 on j2.id = t.[id_evento];
create view view_dis_evento_estadoEvento as
  select t.*, j1.[sistema] as [cat_sistema_sistema], j1.[sistema] as [sistema_aux], j2.[evento] as [dis_evento_evento], j2.[id_falla] as [dis_evento_id_falla], j2.[evento] as [evento_aux]
  from [dis_evento_estadoEvento] t
  left join [cat_sistema] j1 on j1.id = t.[id_sistema]
  left join [dis_evento] j2 on j2.id = t.[id_evento];
create view view_dis_obra_catalogo as
  select t.*, j1.[catalogo] as [cat_catalogo_catalogo], j1.[codigoInventario] as [cat_catalogo_codigoInventario], j1.[precioVenta] as [cat_catalogo_precioVenta], j1.[id_subtipocatalogo] as [cat_catalogo_id_subtipocatalogo], j1.[catalogo_codigo] as [cat_catalogo_catalogo_codigo], j1.[catalogo] as [catalogo_aux]
  from [dis_obra_catalogo] t
  left join [cat_catalogo] j1 on j1.id = t.[id_catalogo];
create view view_dis_obra_equipo as
  select t.*, j1.[equipo] as [equ_equipo_equipo], j1.[equipo_codigo] as [equ_equipo_equipo_codigo], j1.[equipo_serial] as [equ_equipo_equipo_serial], j1.[horometroActual] as [equ_equipo_horometroActual], j1.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j1.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j1.[equipo] as [equipo_aux]
  from [dis_obra_equipo] t
  left join [equ_equipo] j1 on j1.id = t.[id_equipo];
create view view_doc_documento as
  select t.*, j1.[departamentoSolicitud] as [ort_departamentoSolicitud_departamentoSolicitud], j1.[departamentoSolicitud_codigo] as [ort_departamentoSolicitud_departamentoSolicitud_codigo], j1.[departamentoSolicitud] as [departamentoSolicitud_aux], j2.[contacto] as [doc_documento_contacto], j2.[documento] as [doc_documento_documento], j2.[documento_numero] as [doc_documento_documento_numero], j2.[fecha_fh] as [doc_documento_fecha_fh], j2.[fechaCierre_ff] as [doc_documento_fechaCierre_ff], j2.[id_documento] as [doc_documento_id_documento], j2.[id_estadoTipoDocumento] as [doc_documento_id_estadoTipoDocumento], j2.[id_prioridadDocumento] as [doc_documento_id_prioridadDocumento], j2.[id_subtipoDocumento] as [doc_documento_id_subtipoDocumento], j2.[id_tercero_cliente] as [doc_documento_id_tercero_cliente], j2.[id_tercero_proveedor] as [doc_documento_id_tercero_proveedor], j2.[prefijo] as [doc_documento_prefijo], j2.[documento] as [documento_aux], j3.[equipo] as [equ_equipo_equipo], j3.[equipo_codigo] as [equ_equipo_equipo_codigo], j3.[equipo_serial] as [equ_equipo_equipo_serial], j3.[horometroActual] as [equ_equipo_horometroActual], j3.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j3.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j3.[equipo] as [equipo_aux], j4.[color] as [doc_estadoTipoDocumento_color], j4.[descripcion] as [doc_estadoTipoDocumento_descripcion], j4.[estadoTipoDocumento] as [doc_estadoTipoDocumento_estadoTipoDocumento], j4.[estadoTipoDocumento_codigo] as [doc_estadoTipoDocumento_estadoTipoDocumento_codigo], j4.[id_tipoDocumento] as [doc_estadoTipoDocumento_id_tipoDocumento], j4.[observacionesObligatorio] as [doc_estadoTipoDocumento_observacionesObligatorio], j4.[estadoTipoDocumento] as [estadoTipoDocumento_aux], j5.[moneda] as [gen_moneda_moneda], j5.[moneda] as [moneda_aux], j6.[prioridadDocumento] as [doc_prioridadDocumento_prioridadDocumento], j6.[prioridadDocumento_codigo] as [doc_prioridadDocumento_prioridadDocumento_codigo], j6.[prioridadDocumento] as [prioridadDocumento_aux], j7.[bloquearDespacho] as [doc_subtipoDocumento_bloquearDespacho], j7.[cantidadAuxiliar] as [doc_subtipoDocumento_cantidadAuxiliar], j7.[cargarSolicitante] as [doc_subtipoDocumento_cargarSolicitante], j7.[cerrarSol] as [doc_subtipoDocumento_cerrarSol], j7.[consecutivo] as [doc_subtipoDocumento_consecutivo], j7.[id_tipoDocumento] as [doc_subtipoDocumento_id_tipoDocumento], j7.[prefijo] as [doc_subtipoDocumento_prefijo], j7.[programarPlaneadas] as [doc_subtipoDocumento_programarPlaneadas], j7.[subtipoDocumento] as [doc_subtipoDocumento_subtipoDocumento], j7.[subtipoDocumento_codigo] as [doc_subtipoDocumento_subtipoDocumento_codigo], j7.[tipoCobro] as [doc_subtipoDocumento_tipoCobro], j7.[valUrgente] as [doc_subtipoDocumento_valUrgente], j7.[verCentroCosto] as [doc_subtipoDocumento_verCentroCosto], j7.[verIncoterm] as [doc_subtipoDocumento_verIncoterm], j7.[subtipoDocumento] as [subtipoDocumento_aux], j8.[codigorecursiva] as [ter_sucursal_codigorecursiva], j8.[contacto] as [ter_sucursal_contacto], j8.[Direccion] as [ter_sucursal_Direccion], j8.[Email] as [ter_sucursal_Email], j8.[Fax] as [ter_sucursal_Fax], j8.[id_estadoTercero] as [ter_sucursal_id_estadoTercero], j8.[id_tercero] as [ter_sucursal_id_tercero], j8.[id_usuario_asesor] as [ter_sucursal_id_usuario_asesor], j8.[id_usuario_tecnico] as [ter_sucursal_id_usuario_tecnico], j8.[id_zona] as [ter_sucursal_id_zona], j8.[paraAlquiler] as [ter_sucursal_paraAlquiler], j8.[paraSoporte] as [ter_sucursal_paraSoporte], j8.[paraVenta] as [ter_sucursal_paraVenta], j8.[sucursal] as [ter_sucursal_sucursal], j8.[sucursal_codigo] as [ter_sucursal_sucursal_codigo], j8.[telefono] as [ter_sucursal_telefono], j8.[sucursal] as [sucursal_aux], j9.[contacto] as [ter_tercero_cliente_contacto], j9.[direccion] as [ter_tercero_cliente_direccion], j9.[id_zona] as [ter_tercero_cliente_id_zona], j9.[telefono] as [ter_tercero_cliente_telefono], j9.[tercero] as [ter_tercero_cliente_tercero], j9.[tercero_codigo] as [ter_tercero_cliente_tercero_codigo], j9.[tercero] as [tercero_cliente_aux], j10.[tercero] as [ter_tercero_proveedor_tercero], j10.[tercero_codigo] as [ter_tercero_proveedor_tercero_codigo], j10.[tercero] as [tercero_proveedor_aux], j11.[tipoDocumento] as [doc_tipoDocumento_tipoDocumento], j11.[tipoDocumento_codigo] as [doc_tipoDocumento_tipoDocumento_codigo], j11.[tipoDocumento] as [tipodocumento_aux], j12.[nombre] as [seg_usuario_recibe_nombre], j12.[usuario_codigo] as [seg_usuario_recibe_usuario_codigo], j12.[nombre] as [usuario_recibe_aux], j13.[zona] as [gen_zona_zona], j13.[zona_codigo] as [gen_zona_zona_codigo], j13.[zona] as [zona_aux]
  from [doc_documento] t
  left join [ort_departamentoSolicitud] j1 on j1.id = t.[id_departamentoSolicitud]
  left join [doc_documento] j2 on j2.id = t.[id_documento]
  left join [equ_equipo] j3 on j3.id = t.[id_equipo]
  left join [doc_estadoTipoDocumento] j4 on j4.id = t.[id_estadoTipoDocumento]
  left join [gen_moneda] j5 on j5.id = t.[id_moneda]
  left join [doc_prioridadDocumento] j6 on j6.id = t.[id_prioridadDocumento]
  left join [doc_subtipoDocumento] j7 on j7.id = t.[id_subtipoDocumento]
  left join [ter_sucursal] j8 on j8.id = t.[id_sucursal]
  left join [ter_tercero] j9 on j9.id = t.[id_tercero_cliente]
  left join [ter_tercero] j10 on j10.id = t.[id_tercero_proveedor]
  left join [doc_tipoDocumento] j11 on j11.id = t.[id_tipodocumento]
  left join [seg_usuario] j12 on j12.id = t.[id_usuario_recibe]
  left join [gen_zona] j13 on j13.id = t.[id_zona];
create view view_doc_documento_alquiler as
  select t.*, tp.[asunto] as [asunto], tp.[cargo] as [cargo], tp.[contacto] as [contacto], tp.[costo] as [costo], tp.[costoPlaneado] as [costoPlaneado], tp.[direccionEntrega] as [direccionEntrega], tp.[documento] as [documento], tp.[documento_numero] as [documento_numero], tp.[email] as [email], tp.[fax] as [fax], tp.[fecha_fh] as [fecha_fh], tp.[fechaCierre_ff] as [fechaCierre_ff], tp.[fechaLimite_fh] as [fechaLimite_fh], tp.[fechaSugerida_fh] as [fechaSugerida_fh], tp.[id_departamentoSolicitud] as [id_departamentoSolicitud], tp.[id_documento] as [id_documento], tp.[id_equipo] as [id_equipo], tp.[id_estadoTipoDocumento] as [id_estadoTipoDocumento], tp.[id_moneda] as [id_moneda], tp.[id_prioridadDocumento] as [id_prioridadDocumento], tp.[id_subtipoDocumento] as [id_subtipoDocumento], tp.[id_sucursal] as [id_sucursal], tp.[id_tercero_cliente] as [id_tercero_cliente], tp.[id_tercero_proveedor] as [id_tercero_proveedor], tp.[id_tipodocumento] as [id_tipodocumento], tp.[id_usuario_recibe] as [id_usuario_recibe], tp.[id_zona] as [id_zona], tp.[ivaPlaneado] as [ivaPlaneado], tp.[motivoServicio] as [motivoServicio], tp.[prefijo] as [prefijo], tp.[solicitante] as [solicitante], tp.[subtotalPlaneado] as [subtotalPlaneado], tp.[telefono] as [telefono], tp.[telefonoEntrega] as [telefonoEntrega], tp.[total] as [total], tp.[totalPlaneado] as [totalPlaneado], j1.[departamentoSolicitud] as [ort_departamentoSolicitud_departamentoSolicitud], j1.[departamentoSolicitud_codigo] as [ort_departamentoSolicitud_departamentoSolicitud_codigo], j1.[departamentoSolicitud] as [departamentoSolicitud_aux], j2.[contacto] as [doc_documento_contacto], j2.[documento] as [doc_documento_documento], j2.[documento_numero] as [doc_documento_documento_numero], j2.[fecha_fh] as [doc_documento_fecha_fh], j2.[fechaCierre_ff] as [doc_documento_fechaCierre_ff], j2.[id_documento] as [doc_documento_id_documento], j2.[id_estadoTipoDocumento] as [doc_documento_id_estadoTipoDocumento], j2.[id_prioridadDocumento] as [doc_documento_id_prioridadDocumento], j2.[id_subtipoDocumento] as [doc_documento_id_subtipoDocumento], j2.[id_tercero_cliente] as [doc_documento_id_tercero_cliente], j2.[id_tercero_proveedor] as [doc_documento_id_tercero_proveedor], j2.[prefijo] as [doc_documento_prefijo], j2.[documento] as [documento_aux], j3.[equipo] as [equ_equipo_equipo], j3.[equipo_codigo] as [equ_equipo_equipo_codigo], j3.[equipo_serial] as [equ_equipo_equipo_serial], j3.[horometroActual] as [equ_equipo_horometroActual], j3.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j3.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j3.[equipo] as [equipo_aux], j4.[color] as [doc_estadoTipoDocumento_color], j4.[descripcion] as [doc_estadoTipoDocumento_descripcion], j4.[estadoTipoDocumento] as [doc_estadoTipoDocumento_estadoTipoDocumento], j4.[estadoTipoDocumento_codigo] as [doc_estadoTipoDocumento_estadoTipoDocumento_codigo], j4.[id_tipoDocumento] as [doc_estadoTipoDocumento_id_tipoDocumento], j4.[observacionesObligatorio] as [doc_estadoTipoDocumento_observacionesObligatorio], j4.[estadoTipoDocumento] as [estadoTipoDocumento_aux], j5.[moneda] as [gen_moneda_moneda], j5.[moneda] as [moneda_aux], j6.[prioridadDocumento] as [doc_prioridadDocumento_prioridadDocumento], j6.[prioridadDocumento_codigo] as [doc_prioridadDocumento_prioridadDocumento_codigo], j6.[prioridadDocumento] as [prioridadDocumento_aux], j7.[bloquearDespacho] as [doc_subtipoDocumento_bloquearDespacho], j7.[cantidadAuxiliar] as [doc_subtipoDocumento_cantidadAuxiliar], j7.[cargarSolicitante] as [doc_subtipoDocumento_cargarSolicitante], j7.[cerrarSol] as [doc_subtipoDocumento_cerrarSol], j7.[consecutivo] as [doc_subtipoDocumento_consecutivo], j7.[id_tipoDocumento] as [doc_subtipoDocumento_id_tipoDocumento], j7.[prefijo] as [doc_subtipoDocumento_prefijo], j7.[programarPlaneadas] as [doc_subtipoDocumento_programarPlaneadas], j7.[subtipoDocumento] as [doc_subtipoDocumento_subtipoDocumento], j7.[subtipoDocumento_codigo] as [doc_subtipoDocumento_subtipoDocumento_codigo], j7.[tipoCobro] as [doc_subtipoDocumento_tipoCobro], j7.[valUrgente] as [doc_subtipoDocumento_valUrgente], j7.[verCentroCosto] as [doc_subtipoDocumento_verCentroCosto], j7.[verIncoterm] as [doc_subtipoDocumento_verIncoterm], j7.[subtipoDocumento] as [subtipoDocumento_aux], j8.[codigorecursiva] as [ter_sucursal_codigorecursiva], j8.[contacto] as [ter_sucursal_contacto], j8.[Direccion] as [ter_sucursal_Direccion], j8.[Email] as [ter_sucursal_Email], j8.[Fax] as [ter_sucursal_Fax], j8.[id_estadoTercero] as [ter_sucursal_id_estadoTercero], j8.[id_tercero] as [ter_sucursal_id_tercero], j8.[id_usuario_asesor] as [ter_sucursal_id_usuario_asesor], j8.[id_usuario_tecnico] as [ter_sucursal_id_usuario_tecnico], j8.[id_zona] as [ter_sucursal_id_zona], j8.[paraAlquiler] as [ter_sucursal_paraAlquiler], j8.[paraSoporte] as [ter_sucursal_paraSoporte], j8.[paraVenta] as [ter_sucursal_paraVenta], j8.[sucursal] as [ter_sucursal_sucursal], j8.[sucursal_codigo] as [ter_sucursal_sucursal_codigo], j8.[telefono] as [ter_sucursal_telefono], j8.[sucursal] as [sucursal_aux], j9.[contacto] as [ter_tercero_cliente_contacto], j9.[direccion] as [ter_tercero_cliente_direccion], j9.[id_zona] as [ter_tercero_cliente_id_zona], j9.[telefono] as [ter_tercero_cliente_telefono], j9.[tercero] as [ter_tercero_cliente_tercero], j9.[tercero_codigo] as [ter_tercero_cliente_tercero_codigo], j9.[tercero] as [tercero_cliente_aux], j10.[tercero] as [ter_tercero_proveedor_tercero], j10.[tercero_codigo] as [ter_tercero_proveedor_tercero_codigo], j10.[tercero] as [tercero_proveedor_aux], j11.[tipoDocumento] as [doc_tipoDocumento_tipoDocumento], j11.[tipoDocumento_codigo] as [doc_tipoDocumento_tipoDocumento_codigo], j11.[tipoDocumento] as [tipodocumento_aux], j12.[nombre] as [seg_usuario_recibe_nombre], j12.[usuario_codigo] as [seg_usuario_recibe_usuario_codigo], j12.[nombre] as [usuario_recibe_aux], j13.[zona] as [gen_zona_zona], j13.[zona_codigo] as [gen_zona_zona_codigo], j13.[zona] as [zona_aux], tp.[prefijo] as [doc_documento_alquiler_prefijo], tp.[documento_numero] as [doc_documento_alquiler_documento_numero]
  from [doc_documento.alquiler] t join [doc_documento] tp on tp.id = t.id
  left join [ort_departamentoSolicitud] j1 on j1.id = tp.[id_departamentoSolicitud]
  left join [doc_documento] j2 on j2.id = tp.[id_documento]
  left join [equ_equipo] j3 on j3.id = tp.[id_equipo]
  left join [doc_estadoTipoDocumento] j4 on j4.id = tp.[id_estadoTipoDocumento]
  left join [gen_moneda] j5 on j5.id = tp.[id_moneda]
  left join [doc_prioridadDocumento] j6 on j6.id = tp.[id_prioridadDocumento]
  left join [doc_subtipoDocumento] j7 on j7.id = tp.[id_subtipoDocumento]
  left join [ter_sucursal] j8 on j8.id = tp.[id_sucursal]
  left join [ter_tercero] j9 on j9.id = tp.[id_tercero_cliente]
  left join [ter_tercero] j10 on j10.id = tp.[id_tercero_proveedor]
  left join [doc_tipoDocumento] j11 on j11.id = tp.[id_tipodocumento]
  left join [seg_usuario] j12 on j12.id = tp.[id_usuario_recibe]
  left join [gen_zona] j13 on j13.id = tp.[id_zona];
create view view_doc_documento_contacto as
  select t.*, j1.[contacto] as [doc_documento_contacto], j1.[documento] as [doc_documento_documento], j1.[documento_numero] as [doc_documento_documento_numero], j1.[fecha_fh] as [doc_documento_fecha_fh], j1.[fechaCierre_ff] as [doc_documento_fechaCierre_ff], j1.[id_documento] as [doc_documento_id_documento], j1.[id_estadoTipoDocumento] as [doc_documento_id_estadoTipoDocumento], j1.[id_prioridadDocumento] as [doc_documento_id_prioridadDocumento], j1.[id_subtipoDocumento] as [doc_documento_id_subtipoDocumento], j1.[id_tercero_cliente] as [doc_documento_id_tercero_cliente], j1.[id_tercero_proveedor] as [doc_documento_id_tercero_proveedor], j1.[prefijo] as [doc_documento_prefijo], j1.[documento] as [documento_aux], j2.[contacto] as [ter_contacto_contacto], j2.[Email] as [ter_contacto_Email], j2.[id_tercero] as [ter_contacto_id_tercero], j2.[id_usuario] as [ter_contacto_id_usuario], j2.[contacto] as [contacto_aux]
  from [doc_documento_contacto] t
  left join [doc_documento] j1 on j1.id = t.[id_documento]
  left join [ter_contacto] j2 on j2.id = t.[id_contacto];
create view view_doc_documento_cotizacion as
  select t.*, tp.[asunto] as [asunto], tp.[cargo] as [cargo], tp.[contacto] as [contacto], tp.[costo] as [costo], tp.[costoPlaneado] as [costoPlaneado], tp.[direccionEntrega] as [direccionEntrega], tp.[documento] as [documento], tp.[documento_numero] as [documento_numero], tp.[email] as [email], tp.[fax] as [fax], tp.[fecha_fh] as [fecha_fh], tp.[fechaCierre_ff] as [fechaCierre_ff], tp.[fechaLimite_fh] as [fechaLimite_fh], tp.[fechaSugerida_fh] as [fechaSugerida_fh], tp.[id_departamentoSolicitud] as [id_departamentoSolicitud], tp.[id_documento] as [id_documento], tp.[id_equipo] as [id_equipo], tp.[id_estadoTipoDocumento] as [id_estadoTipoDocumento], tp.[id_moneda] as [id_moneda], tp.[id_prioridadDocumento] as [id_prioridadDocumento], tp.[id_subtipoDocumento] as [id_subtipoDocumento], tp.[id_sucursal] as [id_sucursal], tp.[id_tercero_cliente] as [id_tercero_cliente], tp.[id_tercero_proveedor] as [id_tercero_proveedor], tp.[id_tipodocumento] as [id_tipodocumento], tp.[id_usuario_recibe] as [id_usuario_recibe], tp.[id_zona] as [id_zona], tp.[ivaPlaneado] as [ivaPlaneado], tp.[motivoServicio] as [motivoServicio], tp.[prefijo] as [prefijo], tp.[solicitante] as [solicitante], tp.[subtotalPlaneado] as [subtotalPlaneado], tp.[telefono] as [telefono], tp.[telefonoEntrega] as [telefonoEntrega], tp.[total] as [total], tp.[totalPlaneado] as [totalPlaneado], j1.[departamentoSolicitud] as [ort_departamentoSolicitud_departamentoSolicitud], j1.[departamentoSolicitud_codigo] as [ort_departamentoSolicitud_departamentoSolicitud_codigo], j1.[departamentoSolicitud] as [departamentoSolicitud_aux], j2.[contacto] as [doc_documento_contacto], j2.[documento] as [doc_documento_documento], j2.[documento_numero] as [doc_documento_documento_numero], j2.[fecha_fh] as [doc_documento_fecha_fh], j2.[fechaCierre_ff] as [doc_documento_fechaCierre_ff], j2.[id_documento] as [doc_documento_id_documento], j2.[id_estadoTipoDocumento] as [doc_documento_id_estadoTipoDocumento], j2.[id_prioridadDocumento] as [doc_documento_id_prioridadDocumento], j2.[id_subtipoDocumento] as [doc_documento_id_subtipoDocumento], j2.[id_tercero_cliente] as [doc_documento_id_tercero_cliente], j2.[id_tercero_proveedor] as [doc_documento_id_tercero_proveedor], j2.[prefijo] as [doc_documento_prefijo], j2.[documento] as [documento_aux], j3.[equipo] as [equ_equipo_equipo], j3.[equipo_codigo] as [equ_equipo_equipo_codigo], j3.[equipo_serial] as [equ_equipo_equipo_serial], j3.[horometroActual] as [equ_equipo_horometroActual], j3.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j3.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j3.[equipo] as [equipo_aux], j4.[color] as [doc_estadoTipoDocumento_color], j4.[descripcion] as [doc_estadoTipoDocumento_descripcion], j4.[estadoTipoDocumento] as [doc_estadoTipoDocumento_estadoTipoDocumento], j4.[estadoTipoDocumento_codigo] as [doc_estadoTipoDocumento_estadoTipoDocumento_codigo], j4.[id_tipoDocumento] as [doc_estadoTipoDocumento_id_tipoDocumento], j4.[observacionesObligatorio] as [doc_estadoTipoDocumento_observacionesObligatorio], j4.[estadoTipoDocumento] as [estadoTipoDocumento_aux], j5.[moneda] as [gen_moneda_moneda], j5.[moneda] as [moneda_aux], j6.[prioridadDocumento] as [doc_prioridadDocumento_prioridadDocumento], j6.[prioridadDocumento_codigo] as [doc_prioridadDocumento_prioridadDocumento_codigo], j6.[prioridadDocumento] as [prioridadDocumento_aux], j7.[bloquearDespacho] as [doc_subtipoDocumento_bloquearDespacho], j7.[cantidadAuxiliar] as [doc_subtipoDocumento_cantidadAuxiliar], j7.[cargarSolicitante] as [doc_subtipoDocumento_cargarSolicitante], j7.[cerrarSol] as [doc_subtipoDocumento_cerrarSol], j7.[consecutivo] as [doc_subtipoDocumento_consecutivo], j7.[id_tipoDocumento] as [doc_subtipoDocumento_id_tipoDocumento], j7.[prefijo] as [doc_subtipoDocumento_prefijo], j7.[programarPlaneadas] as [doc_subtipoDocumento_programarPlaneadas], j7.[subtipoDocumento] as [doc_subtipoDocumento_subtipoDocumento], j7.[subtipoDocumento_codigo] as [doc_subtipoDocumento_subtipoDocumento_codigo], j7.[tipoCobro] as [doc_subtipoDocumento_tipoCobro], j7.[valUrgente] as [doc_subtipoDocumento_valUrgente], j7.[verCentroCosto] as [doc_subtipoDocumento_verCentroCosto], j7.[verIncoterm] as [doc_subtipoDocumento_verIncoterm], j7.[subtipoDocumento] as [subtipoDocumento_aux], j8.[codigorecursiva] as [ter_sucursal_codigorecursiva], j8.[contacto] as [ter_sucursal_contacto], j8.[Direccion] as [ter_sucursal_Direccion], j8.[Email] as [ter_sucursal_Email], j8.[Fax] as [ter_sucursal_Fax], j8.[id_estadoTercero] as [ter_sucursal_id_estadoTercero], j8.[id_tercero] as [ter_sucursal_id_tercero], j8.[id_usuario_asesor] as [ter_sucursal_id_usuario_asesor], j8.[id_usuario_tecnico] as [ter_sucursal_id_usuario_tecnico], j8.[id_zona] as [ter_sucursal_id_zona], j8.[paraAlquiler] as [ter_sucursal_paraAlquiler], j8.[paraSoporte] as [ter_sucursal_paraSoporte], j8.[paraVenta] as [ter_sucursal_paraVenta], j8.[sucursal] as [ter_sucursal_sucursal], j8.[sucursal_codigo] as [ter_sucursal_sucursal_codigo], j8.[telefono] as [ter_sucursal_telefono], j8.[sucursal] as [sucursal_aux], j9.[contacto] as [ter_tercero_cliente_contacto], j9.[direccion] as [ter_tercero_cliente_direccion], j9.[id_zona] as [ter_tercero_cliente_id_zona], j9.[telefono] as [ter_tercero_cliente_telefono], j9.[tercero] as [ter_tercero_cliente_tercero], j9.[tercero_codigo] as [ter_tercero_cliente_tercero_codigo], j9.[tercero] as [tercero_cliente_aux], j10.[tercero] as [ter_tercero_proveedor_tercero], j10.[tercero_codigo] as [ter_tercero_proveedor_tercero_codigo], j10.[tercero] as [tercero_proveedor_aux], j11.[tipoDocumento] as [doc_tipoDocumento_tipoDocumento], j11.[tipoDocumento_codigo] as [doc_tipoDocumento_tipoDocumento_codigo], j11.[tipoDocumento] as [tipodocumento_aux], j12.[nombre] as [seg_usuario_recibe_nombre], j12.[usuario_codigo] as [seg_usuario_recibe_usuario_codigo], j12.[nombre] as [usuario_recibe_aux], j13.[zona] as [gen_zona_zona], j13.[zona_codigo] as [gen_zona_zona_codigo], j13.[zona] as [zona_aux], j14.[nombre] as [seg_usuario_asesor_nombre], j14.[usuario_codigo] as [seg_usuario_asesor_usuario_codigo], j14.[nombre] as [usuario_asesor_aux], tp.[prefijo] as [doc_documento_cotizacion_prefijo], tp.[documento_numero] as [doc_documento_cotizacion_documento_numero], j4.[estadoTipoDocumento_codigo] as [doc_documento_cotizacion_doc_estadoTipod__dotipodocumento_codigo], tp.[fecha_fh] as [doc_documento_cotizacion_fecha_fh], j4.[estadoTipoDocumento] as [doc_documento_cotizacion_doc_estadoTipoD__to_estadoTipoDocumento], j9.[tercero] as [doc_documento_cotizacion_ter_tercero_cliente_tercero], tp.[id_estadoTipoDocumento] as [doc_documento_cotizacion_id_estadoTipoDocumento], tp.[id_sucursal] as [doc_documento_cotizacion_id_sucursal]
  from [doc_documento.cotizacion] t join [doc_documento] tp on tp.id = t.id
  left join [ort_departamentoSolicitud] j1 on j1.id = tp.[id_departamentoSolicitud]
  left join [doc_documento] j2 on j2.id = tp.[id_documento]
  left join [equ_equipo] j3 on j3.id = tp.[id_equipo]
  left join [doc_estadoTipoDocumento] j4 on j4.id = tp.[id_estadoTipoDocumento]
  left join [gen_moneda] j5 on j5.id = tp.[id_moneda]
  left join [doc_prioridadDocumento] j6 on j6.id = tp.[id_prioridadDocumento]
  left join [doc_subtipoDocumento] j7 on j7.id = tp.[id_subtipoDocumento]
  left join [ter_sucursal] j8 on j8.id = tp.[id_sucursal]
  left join [ter_tercero] j9 on j9.id = tp.[id_tercero_cliente]
  left join [ter_tercero] j10 on j10.id = tp.[id_tercero_proveedor]
  left join [doc_tipoDocumento] j11 on j11.id = tp.[id_tipodocumento]
  left join [seg_usuario] j12 on j12.id = tp.[id_usuario_recibe]
  left join [gen_zona] j13 on j13.id = tp.[id_zona]
  left join [seg_usuario] j14 on j14.id = t.[id_usuario_asesor];
create view view_doc_documento_entrada as
  select t.*, tp.[asunto] as [asunto], tp.[cargo] as [cargo], tp.[contacto] as [contacto], tp.[costo] as [costo], tp.[costoPlaneado] as [costoPlaneado], tp.[direccionEntrega] as [direccionEntrega], tp.[documento] as [documento], tp.[documento_numero] as [documento_numero], tp.[email] as [email], tp.[fax] as [fax], tp.[fecha_fh] as [fecha_fh], tp.[fechaCierre_ff] as [fechaCierre_ff], tp.[fechaLimite_fh] as [fechaLimite_fh], tp.[fechaSugerida_fh] as [fechaSugerida_fh], tp.[id_departamentoSolicitud] as [id_departamentoSolicitud], tp.[id_documento] as [id_documento], tp.[id_equipo] as [id_equipo], tp.[id_estadoTipoDocumento] as [id_estadoTipoDocumento], tp.[id_moneda] as [id_moneda], tp.[id_prioridadDocumento] as [id_prioridadDocumento], tp.[id_subtipoDocumento] as [id_subtipoDocumento], tp.[id_sucursal] as [id_sucursal], tp.[id_tercero_cliente] as [id_tercero_cliente], tp.[id_tercero_proveedor] as [id_tercero_proveedor], tp.[id_tipodocumento] as [id_tipodocumento], tp.[id_usuario_recibe] as [id_usuario_recibe], tp.[id_zona] as [id_zona], tp.[ivaPlaneado] as [ivaPlaneado], tp.[motivoServicio] as [motivoServicio], tp.[prefijo] as [prefijo], tp.[solicitante] as [solicitante], tp.[subtotalPlaneado] as [subtotalPlaneado], tp.[telefono] as [telefono], tp.[telefonoEntrega] as [telefonoEntrega], tp.[total] as [total], tp.[totalPlaneado] as [totalPlaneado], j1.[departamentoSolicitud] as [ort_departamentoSolicitud_departamentoSolicitud], j1.[departamentoSolicitud_codigo] as [ort_departamentoSolicitud_departamentoSolicitud_codigo], j1.[departamentoSolicitud] as [departamentoSolicitud_aux], j2.[contacto] as [doc_documento_contacto], j2.[documento] as [doc_documento_documento], j2.[documento_numero] as [doc_documento_documento_numero], j2.[fecha_fh] as [doc_documento_fecha_fh], j2.[fechaCierre_ff] as [doc_documento_fechaCierre_ff], j2.[id_documento] as [doc_documento_id_documento], j2.[id_estadoTipoDocumento] as [doc_documento_id_estadoTipoDocumento], j2.[id_prioridadDocumento] as [doc_documento_id_prioridadDocumento], j2.[id_subtipoDocumento] as [doc_documento_id_subtipoDocumento], j2.[id_tercero_cliente] as [doc_documento_id_tercero_cliente], j2.[id_tercero_proveedor] as [doc_documento_id_tercero_proveedor], j2.[prefijo] as [doc_documento_prefijo], j2.[documento] as [documento_aux], j3.[equipo] as [equ_equipo_equipo], j3.[equipo_codigo] as [equ_equipo_equipo_codigo], j3.[equipo_serial] as [equ_equipo_equipo_serial], j3.[horometroActual] as [equ_equipo_horometroActual], j3.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j3.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j3.[equipo] as [equipo_aux], j4.[color] as [doc_estadoTipoDocumento_color], j4.[descripcion] as [doc_estadoTipoDocumento_descripcion], j4.[estadoTipoDocumento] as [doc_estadoTipoDocumento_estadoTipoDocumento], j4.[estadoTipoDocumento_codigo] as [doc_estadoTipoDocumento_estadoTipoDocumento_codigo], j4.[id_tipoDocumento] as [doc_estadoTipoDocumento_id_tipoDocumento], j4.[observacionesObligatorio] as [doc_estadoTipoDocumento_observacionesObligatorio], j4.[estadoTipoDocumento] as [estadoTipoDocumento_aux], j5.[moneda] as [gen_moneda_moneda], j5.[moneda] as [moneda_aux], j6.[prioridadDocumento] as [doc_prioridadDocumento_prioridadDocumento], j6.[prioridadDocumento_codigo] as [doc_prioridadDocumento_prioridadDocumento_codigo], j6.[prioridadDocumento] as [prioridadDocumento_aux], j7.[bloquearDespacho] as [doc_subtipoDocumento_bloquearDespacho], j7.[cantidadAuxiliar] as [doc_subtipoDocumento_cantidadAuxiliar], j7.[cargarSolicitante] as [doc_subtipoDocumento_cargarSolicitante], j7.[cerrarSol] as [doc_subtipoDocumento_cerrarSol], j7.[consecutivo] as [doc_subtipoDocumento_consecutivo], j7.[id_tipoDocumento] as [doc_subtipoDocumento_id_tipoDocumento], j7.[prefijo] as [doc_subtipoDocumento_prefijo], j7.[programarPlaneadas] as [doc_subtipoDocumento_programarPlaneadas], j7.[subtipoDocumento] as [doc_subtipoDocumento_subtipoDocumento], j7.[subtipoDocumento_codigo] as [doc_subtipoDocumento_subtipoDocumento_codigo], j7.[tipoCobro] as [doc_subtipoDocumento_tipoCobro], j7.[valUrgente] as [doc_subtipoDocumento_valUrgente], j7.[verCentroCosto] as [doc_subtipoDocumento_verCentroCosto], j7.[verIncoterm] as [doc_subtipoDocumento_verIncoterm], j7.[subtipoDocumento] as [subtipoDocumento_aux], j8.[codigorecursiva] as [ter_sucursal_codigorecursiva], j8.[contacto] as [ter_sucursal_contacto], j8.[Direccion] as [ter_sucursal_Direccion], j8.[Email] as [ter_sucursal_Email], j8.[Fax] as [ter_sucursal_Fax], j8.[id_estadoTercero] as [ter_sucursal_id_estadoTercero], j8.[id_tercero] as [ter_sucursal_id_tercero], j8.[id_usuario_asesor] as [ter_sucursal_id_usuario_asesor], j8.[id_usuario_tecnico] as [ter_sucursal_id_usuario_tecnico], j8.[id_zona] as [ter_sucursal_id_zona], j8.[paraAlquiler] as [ter_sucursal_paraAlquiler], j8.[paraSoporte] as [ter_sucursal_paraSoporte], j8.[paraVenta] as [ter_sucursal_paraVenta], j8.[sucursal] as [ter_sucursal_sucursal], j8.[sucursal_codigo] as [ter_sucursal_sucursal_codigo], j8.[telefono] as [ter_sucursal_telefono], j8.[sucursal] as [sucursal_aux], j9.[contacto] as [ter_tercero_cliente_contacto], j9.[direccion] as [ter_tercero_cliente_direccion], j9.[id_zona] as [ter_tercero_cliente_id_zona], j9.[telefono] as [ter_tercero_cliente_telefono], j9.[tercero] as [ter_tercero_cliente_tercero], j9.[tercero_codigo] as [ter_tercero_cliente_tercero_codigo], j9.[tercero] as [tercero_cliente_aux], j10.[tercero] as [ter_tercero_proveedor_tercero], j10.[tercero_codigo] as [ter_tercero_proveedor_tercero_codigo], j10.[tercero] as [tercero_proveedor_aux], j11.[tipoDocumento] as [doc_tipoDocumento_tipoDocumento], j11.[tipoDocumento_codigo] as [doc_tipoDocumento_tipoDocumento_codigo], j11.[tipoDocumento] as [tipodocumento_aux], j12.[nombre] as [seg_usuario_recibe_nombre], j12.[usuario_codigo] as [seg_usuario_recibe_usuario_codigo], j12.[nombre] as [usuario_recibe_aux], j13.[zona] as [gen_zona_zona], j13.[zona_codigo] as [gen_zona_zona_codigo], j13.[zona] as [zona_aux]
  from [doc_documento.entrada] t join [doc_documento] tp on tp.id = t.id
  left join [ort_departamentoSolicitud] j1 on j1.id = tp.[id_departamentoSolicitud]
  left join [doc_documento] j2 on j2.id = tp.[id_documento]
  left join [equ_equipo] j3 on j3.id = tp.[id_equipo]
  left join [doc_estadoTipoDocumento] j4 on j4.id = tp.[id_estadoTipoDocumento]
  left join [gen_moneda] j5 on j5.id = tp.[id_moneda]
  left join [doc_prioridadDocumento] j6 on j6.id = tp.[id_prioridadDocumento]
  left join [doc_subtipoDocumento] j7 on j7.id = tp.[id_subtipoDocumento]
  left join [ter_sucursal] j8 on j8.id = tp.[id_sucursal]
  left join [ter_tercero] j9 on j9.id = tp.[id_tercero_cliente]
  left join [ter_tercero] j10 on j10.id = tp.[id_tercero_proveedor]
  left join [doc_tipoDocumento] j11 on j11.id = tp.[id_tipodocumento]
  left join [seg_usuario] j12 on j12.id = tp.[id_usuario_recibe]
  left join [gen_zona] j13 on j13.id = tp.[id_zona];
create view view_doc_documento_estadoTipoDocumento as
  select t.*, j1.[contacto] as [doc_documento_contacto], j1.[documento] as [doc_documento_documento], j1.[documento_numero] as [doc_documento_documento_numero], j1.[fecha_fh] as [doc_documento_fecha_fh], j1.[fechaCierre_ff] as [doc_documento_fechaCierre_ff], j1.[id_documento] as [doc_documento_id_documento], j1.[id_estadoTipoDocumento] as [doc_documento_id_estadoTipoDocumento], j1.[id_prioridadDocumento] as [doc_documento_id_prioridadDocumento], j1.[id_subtipoDocumento] as [doc_documento_id_subtipoDocumento], j1.[id_tercero_cliente] as [doc_documento_id_tercero_cliente], j1.[id_tercero_proveedor] as [doc_documento_id_tercero_proveedor], j1.[prefijo] as [doc_documento_prefijo], j1.[documento] as [documento_aux], j2.[color] as [doc_estadoTipoDocumento_color], j2.[descripcion] as [doc_estadoTipoDocumento_descripcion], j2.[estadoTipoDocumento] as [doc_estadoTipoDocumento_estadoTipoDocumento], j2.[estadoTipoDocumento_codigo] as [doc_estadoTipoDocumento_estadoTipoDocumento_codigo], j2.[id_tipoDocumento] as [doc_estadoTipoDocumento_id_tipoDocumento], j2.[observacionesObligatorio] as [doc_estadoTipoDocumento_observacionesObligatorio], j2.[estadoTipoDocumento] as [estadoTipoDocumento_aux]
  from [doc_documento_estadoTipoDocumento] t
  left join [doc_documento] j1 on j1.id = t.[id_documento]
  left join [doc_estadoTipoDocumento] j2 on j2.id = t.[id_estadoTipoDocumento];
create view view_doc_documento_gasto as
  select t.*, tp.[asunto] as [asunto], tp.[cargo] as [cargo], tp.[contacto] as [contacto], tp.[costo] as [costo], tp.[costoPlaneado] as [costoPlaneado], tp.[direccionEntrega] as [direccionEntrega], tp.[documento] as [documento], tp.[documento_numero] as [documento_numero], tp.[email] as [email], tp.[fax] as [fax], tp.[fecha_fh] as [fecha_fh], tp.[fechaCierre_ff] as [fechaCierre_ff], tp.[fechaLimite_fh] as [fechaLimite_fh], tp.[fechaSugerida_fh] as [fechaSugerida_fh], tp.[id_departamentoSolicitud] as [id_departamentoSolicitud], tp.[id_documento] as [id_documento], tp.[id_equipo] as [id_equipo], tp.[id_estadoTipoDocumento] as [id_estadoTipoDocumento], tp.[id_moneda] as [id_moneda], tp.[id_prioridadDocumento] as [id_prioridadDocumento], tp.[id_subtipoDocumento] as [id_subtipoDocumento], tp.[id_sucursal] as [id_sucursal], tp.[id_tercero_cliente] as [id_tercero_cliente], tp.[id_tercero_proveedor] as [id_tercero_proveedor], tp.[id_tipodocumento] as [id_tipodocumento], tp.[id_usuario_recibe] as [id_usuario_recibe], tp.[id_zona] as [id_zona], tp.[ivaPlaneado] as [ivaPlaneado], tp.[motivoServicio] as [motivoServicio], tp.[prefijo] as [prefijo], tp.[solicitante] as [solicitante], tp.[subtotalPlaneado] as [subtotalPlaneado], tp.[telefono] as [telefono], tp.[telefonoEntrega] as [telefonoEntrega], tp.[total] as [total], tp.[totalPlaneado] as [totalPlaneado], j1.[departamentoSolicitud] as [ort_departamentoSolicitud_departamentoSolicitud], j1.[departamentoSolicitud_codigo] as [ort_departamentoSolicitud_departamentoSolicitud_codigo], j1.[departamentoSolicitud] as [departamentoSolicitud_aux], j2.[contacto] as [doc_documento_contacto], j2.[documento] as [doc_documento_documento], j2.[documento_numero] as [doc_documento_documento_numero], j2.[fecha_fh] as [doc_documento_fecha_fh], j2.[fechaCierre_ff] as [doc_documento_fechaCierre_ff], j2.[id_documento] as [doc_documento_id_documento], j2.[id_estadoTipoDocumento] as [doc_documento_id_estadoTipoDocumento], j2.[id_prioridadDocumento] as [doc_documento_id_prioridadDocumento], j2.[id_subtipoDocumento] as [doc_documento_id_subtipoDocumento], j2.[id_tercero_cliente] as [doc_documento_id_tercero_cliente], j2.[id_tercero_proveedor] as [doc_documento_id_tercero_proveedor], j2.[prefijo] as [doc_documento_prefijo], j2.[documento] as [documento_aux], j3.[equipo] as [equ_equipo_equipo], j3.[equipo_codigo] as [equ_equipo_equipo_codigo], j3.[equipo_serial] as [equ_equipo_equipo_serial], j3.[horometroActual] as [equ_equipo_horometroActual], j3.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j3.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j3.[equipo] as [equipo_aux], j4.[color] as [doc_estadoTipoDocumento_color], j4.[descripcion] as [doc_estadoTipoDocumento_descripcion], j4.[estadoTipoDocumento] as [doc_estadoTipoDocumento_estadoTipoDocumento], j4.[estadoTipoDocumento_codigo] as [doc_estadoTipoDocumento_estadoTipoDocumento_codigo], j4.[id_tipoDocumento] as [doc_estadoTipoDocumento_id_tipoDocumento], j4.[observacionesObligatorio] as [doc_estadoTipoDocumento_observacionesObligatorio], j4.[estadoTipoDocumento] as [estadoTipoDocumento_aux], j5.[moneda] as [gen_moneda_moneda], j5.[moneda] as [moneda_aux], j6.[prioridadDocumento] as [doc_prioridadDocumento_prioridadDocumento], j6.[prioridadDocumento_codigo] as [doc_prioridadDocumento_prioridadDocumento_codigo], j6.[prioridadDocumento] as [prioridadDocumento_aux], j7.[bloquearDespacho] as [doc_subtipoDocumento_bloquearDespacho], j7.[cantidadAuxiliar] as [doc_subtipoDocumento_cantidadAuxiliar], j7.[cargarSolicitante] as [doc_subtipoDocumento_cargarSolicitante], j7.[cerrarSol] as [doc_subtipoDocumento_cerrarSol], j7.[consecutivo] as [doc_subtipoDocumento_consecutivo], j7.[id_tipoDocumento] as [doc_subtipoDocumento_id_tipoDocumento], j7.[prefijo] as [doc_subtipoDocumento_prefijo], j7.[programarPlaneadas] as [doc_subtipoDocumento_programarPlaneadas], j7.[subtipoDocumento] as [doc_subtipoDocumento_subtipoDocumento], j7.[subtipoDocumento_codigo] as [doc_subtipoDocumento_subtipoDocumento_codigo], j7.[tipoCobro] as [doc_subtipoDocumento_tipoCobro], j7.[valUrgente] as [doc_subtipoDocumento_valUrgente], j7.[verCentroCosto] as [doc_subtipoDocumento_verCentroCosto], j7.[verIncoterm] as [doc_subtipoDocumento_verIncoterm], j7.[subtipoDocumento] as [subtipoDocumento_aux], j8.[codigorecursiva] as [ter_sucursal_codigorecursiva], j8.[contacto] as [ter_sucursal_contacto], j8.[Direccion] as [ter_sucursal_Direccion], j8.[Email] as [ter_sucursal_Email], j8.[Fax] as [ter_sucursal_Fax], j8.[id_estadoTercero] as [ter_sucursal_id_estadoTercero], j8.[id_tercero] as [ter_sucursal_id_tercero], j8.[id_usuario_asesor] as [ter_sucursal_id_usuario_asesor], j8.[id_usuario_tecnico] as [ter_sucursal_id_usuario_tecnico], j8.[id_zona] as [ter_sucursal_id_zona], j8.[paraAlquiler] as [ter_sucursal_paraAlquiler], j8.[paraSoporte] as [ter_sucursal_paraSoporte], j8.[paraVenta] as [ter_sucursal_paraVenta], j8.[sucursal] as [ter_sucursal_sucursal], j8.[sucursal_codigo] as [ter_sucursal_sucursal_codigo], j8.[telefono] as [ter_sucursal_telefono], j8.[sucursal] as [sucursal_aux], j9.[contacto] as [ter_tercero_cliente_contacto], j9.[direccion] as [ter_tercero_cliente_direccion], j9.[id_zona] as [ter_tercero_cliente_id_zona], j9.[telefono] as [ter_tercero_cliente_telefono], j9.[tercero] as [ter_tercero_cliente_tercero], j9.[tercero_codigo] as [ter_tercero_cliente_tercero_codigo], j9.[tercero] as [tercero_cliente_aux], j10.[tercero] as [ter_tercero_proveedor_tercero], j10.[tercero_codigo] as [ter_tercero_proveedor_tercero_codigo], j10.[tercero] as [tercero_proveedor_aux], j11.[tipoDocumento] as [doc_tipoDocumento_tipoDocumento], j11.[tipoDocumento_codigo] as [doc_tipoDocumento_tipoDocumento_codigo], j11.[tipoDocumento] as [tipodocumento_aux], j12.[nombre] as [seg_usuario_recibe_nombre], j12.[usuario_codigo] as [seg_usuario_recibe_usuario_codigo], j12.[nombre] as [usuario_recibe_aux], j13.[zona] as [gen_zona_zona], j13.[zona_codigo] as [gen_zona_zona_codigo], j13.[zona] as [zona_aux]
  from [doc_documento.gasto] t join [doc_documento] tp on tp.id = t.id
  left join [ort_departamentoSolicitud] j1 on j1.id = tp.[id_departamentoSolicitud]
  left join [doc_documento] j2 on j2.id = tp.[id_documento]
  left join [equ_equipo] j3 on j3.id = tp.[id_equipo]
  left join [doc_estadoTipoDocumento] j4 on j4.id = tp.[id_estadoTipoDocumento]
  left join [gen_moneda] j5 on j5.id = tp.[id_moneda]
  left join [doc_prioridadDocumento] j6 on j6.id = tp.[id_prioridadDocumento]
  left join [doc_subtipoDocumento] j7 on j7.id = tp.[id_subtipoDocumento]
  left join [ter_sucursal] j8 on j8.id = tp.[id_sucursal]
  left join [ter_tercero] j9 on j9.id = tp.[id_tercero_cliente]
  left join [ter_tercero] j10 on j10.id = tp.[id_tercero_proveedor]
  left join [doc_tipoDocumento] j11 on j11.id = tp.[id_tipodocumento]
  left join [seg_usuario] j12 on j12.id = tp.[id_usuario_recibe]
  left join [gen_zona] j13 on j13.id = tp.[id_zona];
create view view_doc_documento_ordenCompra as
  select t.*, tp.[asunto] as [asunto], tp.[cargo] as [cargo], tp.[contacto] as [contacto], tp.[costo] as [costo], tp.[costoPlaneado] as [costoPlaneado], tp.[direccionEntrega] as [direccionEntrega], tp.[documento] as [documento], tp.[documento_numero] as [documento_numero], tp.[email] as [email], tp.[fax] as [fax], tp.[fecha_fh] as [fecha_fh], tp.[fechaCierre_ff] as [fechaCierre_ff], tp.[fechaLimite_fh] as [fechaLimite_fh], tp.[fechaSugerida_fh] as [fechaSugerida_fh], tp.[id_departamentoSolicitud] as [id_departamentoSolicitud], tp.[id_documento] as [id_documento], tp.[id_equipo] as [id_equipo], tp.[id_estadoTipoDocumento] as [id_estadoTipoDocumento], tp.[id_moneda] as [id_moneda], tp.[id_prioridadDocumento] as [id_prioridadDocumento], tp.[id_subtipoDocumento] as [id_subtipoDocumento], tp.[id_sucursal] as [id_sucursal], tp.[id_tercero_cliente] as [id_tercero_cliente], tp.[id_tercero_proveedor] as [id_tercero_proveedor], tp.[id_tipodocumento] as [id_tipodocumento], tp.[id_usuario_recibe] as [id_usuario_recibe], tp.[id_zona] as [id_zona], tp.[ivaPlaneado] as [ivaPlaneado], tp.[motivoServicio] as [motivoServicio], tp.[prefijo] as [prefijo], tp.[solicitante] as [solicitante], tp.[subtotalPlaneado] as [subtotalPlaneado], tp.[telefono] as [telefono], tp.[telefonoEntrega] as [telefonoEntrega], tp.[total] as [total], tp.[totalPlaneado] as [totalPlaneado], j1.[departamentoSolicitud] as [ort_departamentoSolicitud_departamentoSolicitud], j1.[departamentoSolicitud_codigo] as [ort_departamentoSolicitud_departamentoSolicitud_codigo], j1.[departamentoSolicitud] as [departamentoSolicitud_aux], j2.[contacto] as [doc_documento_contacto], j2.[documento] as [doc_documento_documento], j2.[documento_numero] as [doc_documento_documento_numero], j2.[fecha_fh] as [doc_documento_fecha_fh], j2.[fechaCierre_ff] as [doc_documento_fechaCierre_ff], j2.[id_documento] as [doc_documento_id_documento], j2.[id_estadoTipoDocumento] as [doc_documento_id_estadoTipoDocumento], j2.[id_prioridadDocumento] as [doc_documento_id_prioridadDocumento], j2.[id_subtipoDocumento] as [doc_documento_id_subtipoDocumento], j2.[id_tercero_cliente] as [doc_documento_id_tercero_cliente], j2.[id_tercero_proveedor] as [doc_documento_id_tercero_proveedor], j2.[prefijo] as [doc_documento_prefijo], j2.[documento] as [documento_aux], j3.[equipo] as [equ_equipo_equipo], j3.[equipo_codigo] as [equ_equipo_equipo_codigo], j3.[equipo_serial] as [equ_equipo_equipo_serial], j3.[horometroActual] as [equ_equipo_horometroActual], j3.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j3.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j3.[equipo] as [equipo_aux], j4.[color] as [doc_estadoTipoDocumento_color], j4.[descripcion] as [doc_estadoTipoDocumento_descripcion], j4.[estadoTipoDocumento] as [doc_estadoTipoDocumento_estadoTipoDocumento], j4.[estadoTipoDocumento_codigo] as [doc_estadoTipoDocumento_estadoTipoDocumento_codigo], j4.[id_tipoDocumento] as [doc_estadoTipoDocumento_id_tipoDocumento], j4.[observacionesObligatorio] as [doc_estadoTipoDocumento_observacionesObligatorio], j4.[estadoTipoDocumento] as [estadoTipoDocumento_aux], j5.[moneda] as [gen_moneda_moneda], j5.[moneda] as [moneda_aux], j6.[prioridadDocumento] as [doc_prioridadDocumento_prioridadDocumento], j6.[prioridadDocumento_codigo] as [doc_prioridadDocumento_prioridadDocumento_codigo], j6.[prioridadDocumento] as [prioridadDocumento_aux], j7.[bloquearDespacho] as [doc_subtipoDocumento_bloquearDespacho], j7.[cantidadAuxiliar] as [doc_subtipoDocumento_cantidadAuxiliar], j7.[cargarSolicitante] as [doc_subtipoDocumento_cargarSolicitante], j7.[cerrarSol] as [doc_subtipoDocumento_cerrarSol], j7.[consecutivo] as [doc_subtipoDocumento_consecutivo], j7.[id_tipoDocumento] as [doc_subtipoDocumento_id_tipoDocumento], j7.[prefijo] as [doc_subtipoDocumento_prefijo], j7.[programarPlaneadas] as [doc_subtipoDocumento_programarPlaneadas], j7.[subtipoDocumento] as [doc_subtipoDocumento_subtipoDocumento], j7.[subtipoDocumento_codigo] as [doc_subtipoDocumento_subtipoDocumento_codigo], j7.[tipoCobro] as [doc_subtipoDocumento_tipoCobro], j7.[valUrgente] as [doc_subtipoDocumento_valUrgente], j7.[verCentroCosto] as [doc_subtipoDocumento_verCentroCosto], j7.[verIncoterm] as [doc_subtipoDocumento_verIncoterm], j7.[subtipoDocumento] as [subtipoDocumento_aux], j8.[codigorecursiva] as [ter_sucursal_codigorecursiva], j8.[contacto] as [ter_sucursal_contacto], j8.[Direccion] as [ter_sucursal_Direccion], j8.[Email] as [ter_sucursal_Email], j8.[Fax] as [ter_sucursal_Fax], j8.[id_estadoTercero] as [ter_sucursal_id_estadoTercero], j8.[id_tercero] as [ter_sucursal_id_tercero], j8.[id_usuario_asesor] as [ter_sucursal_id_usuario_asesor], j8.[id_usuario_tecnico] as [ter_sucursal_id_usuario_tecnico], j8.[id_zona] as [ter_sucursal_id_zona], j8.[paraAlquiler] as [ter_sucursal_paraAlquiler], j8.[paraSoporte] as [ter_sucursal_paraSoporte], j8.[paraVenta] as [ter_sucursal_paraVenta], j8.[sucursal] as [ter_sucursal_sucursal], j8.[sucursal_codigo] as [ter_sucursal_sucursal_codigo], j8.[telefono] as [ter_sucursal_telefono], j8.[sucursal] as [sucursal_aux], j9.[contacto] as [ter_tercero_cliente_contacto], j9.[direccion] as [ter_tercero_cliente_direccion], j9.[id_zona] as [ter_tercero_cliente_id_zona], j9.[telefono] as [ter_tercero_cliente_telefono], j9.[tercero] as [ter_tercero_cliente_tercero], j9.[tercero_codigo] as [ter_tercero_cliente_tercero_codigo], j9.[tercero] as [tercero_cliente_aux], j10.[tercero] as [ter_tercero_proveedor_tercero], j10.[tercero_codigo] as [ter_tercero_proveedor_tercero_codigo], j10.[tercero] as [tercero_proveedor_aux], j11.[tipoDocumento] as [doc_tipoDocumento_tipoDocumento], j11.[tipoDocumento_codigo] as [doc_tipoDocumento_tipoDocumento_codigo], j11.[tipoDocumento] as [tipodocumento_aux], j12.[nombre] as [seg_usuario_recibe_nombre], j12.[usuario_codigo] as [seg_usuario_recibe_usuario_codigo], j12.[nombre] as [usuario_recibe_aux], j13.[zona] as [gen_zona_zona], j13.[zona_codigo] as [gen_zona_zona_codigo], j13.[zona] as [zona_aux]
  from [doc_documento.ordenCompra] t join [doc_documento] tp on tp.id = t.id
  left join [ort_departamentoSolicitud] j1 on j1.id = tp.[id_departamentoSolicitud]
  left join [doc_documento] j2 on j2.id = tp.[id_documento]
  left join [equ_equipo] j3 on j3.id = tp.[id_equipo]
  left join [doc_estadoTipoDocumento] j4 on j4.id = tp.[id_estadoTipoDocumento]
  left join [gen_moneda] j5 on j5.id = tp.[id_moneda]
  left join [doc_prioridadDocumento] j6 on j6.id = tp.[id_prioridadDocumento]
  left join [doc_subtipoDocumento] j7 on j7.id = tp.[id_subtipoDocumento]
  left join [ter_sucursal] j8 on j8.id = tp.[id_sucursal]
  left join [ter_tercero] j9 on j9.id = tp.[id_tercero_cliente]
  left join [ter_tercero] j10 on j10.id = tp.[id_tercero_proveedor]
  left join [doc_tipoDocumento] j11 on j11.id = tp.[id_tipodocumento]
  left join [seg_usuario] j12 on j12.id = tp.[id_usuario_recibe]
  left join [gen_zona] j13 on j13.id = tp.[id_zona];
create view view_doc_documento_ot as
  select t.*, tp.[asunto] as [asunto], tp.[cargo] as [cargo], tp.[contacto] as [contacto], tp.[costo] as [costo], tp.[costoPlaneado] as [costoPlaneado], tp.[direccionEntrega] as [direccionEntrega], tp.[documento] as [documento], tp.[documento_numero] as [documento_numero], tp.[email] as [email], tp.[fax] as [fax], tp.[fecha_fh] as [fecha_fh], tp.[fechaCierre_ff] as [fechaCierre_ff], tp.[fechaLimite_fh] as [fechaLimite_fh], tp.[fechaSugerida_fh] as [fechaSugerida_fh], tp.[id_departamentoSolicitud] as [id_departamentoSolicitud], tp.[id_documento] as [id_documento], tp.[id_estadoTipoDocumento] as [id_estadoTipoDocumento], tp.[id_moneda] as [id_moneda], tp.[id_prioridadDocumento] as [id_prioridadDocumento], tp.[id_subtipoDocumento] as [id_subtipoDocumento], tp.[id_sucursal] as [id_sucursal], tp.[id_tercero_cliente] as [id_tercero_cliente], tp.[id_tercero_proveedor] as [id_tercero_proveedor], tp.[id_tipodocumento] as [id_tipodocumento], tp.[id_usuario_recibe] as [id_usuario_recibe], tp.[id_zona] as [id_zona], tp.[ivaPlaneado] as [ivaPlaneado], tp.[motivoServicio] as [motivoServicio], tp.[prefijo] as [prefijo], tp.[solicitante] as [solicitante], tp.[subtotalPlaneado] as [subtotalPlaneado], tp.[telefono] as [telefono], tp.[telefonoEntrega] as [telefonoEntrega], tp.[total] as [total], tp.[totalPlaneado] as [totalPlaneado], j1.[departamentoSolicitud] as [ort_departamentoSolicitud_departamentoSolicitud], j1.[departamentoSolicitud_codigo] as [ort_departamentoSolicitud_departamentoSolicitud_codigo], j1.[departamentoSolicitud] as [departamentoSolicitud_aux], j2.[contacto] as [doc_documento_contacto], j2.[documento] as [doc_documento_documento], j2.[documento_numero] as [doc_documento_documento_numero], j2.[fecha_fh] as [doc_documento_fecha_fh], j2.[fechaCierre_ff] as [doc_documento_fechaCierre_ff], j2.[id_documento] as [doc_documento_id_documento], j2.[id_estadoTipoDocumento] as [doc_documento_id_estadoTipoDocumento], j2.[id_prioridadDocumento] as [doc_documento_id_prioridadDocumento], j2.[id_subtipoDocumento] as [doc_documento_id_subtipoDocumento], j2.[id_tercero_cliente] as [doc_documento_id_tercero_cliente], j2.[id_tercero_proveedor] as [doc_documento_id_tercero_proveedor], j2.[prefijo] as [doc_documento_prefijo], j2.[documento] as [documento_aux], j3.[equipo] as [equ_equipo_equipo], j3.[equipo_codigo] as [equ_equipo_equipo_codigo], j3.[equipo_serial] as [equ_equipo_equipo_serial], j3.[horometroActual] as [equ_equipo_horometroActual], j3.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j3.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j3.[equipo] as [equipo_aux], j4.[color] as [doc_estadoTipoDocumento_color], j4.[descripcion] as [doc_estadoTipoDocumento_descripcion], j4.[estadoTipoDocumento] as [doc_estadoTipoDocumento_estadoTipoDocumento], j4.[estadoTipoDocumento_codigo] as [doc_estadoTipoDocumento_estadoTipoDocumento_codigo], j4.[id_tipoDocumento] as [doc_estadoTipoDocumento_id_tipoDocumento], j4.[observacionesObligatorio] as [doc_estadoTipoDocumento_observacionesObligatorio], j4.[estadoTipoDocumento] as [estadoTipoDocumento_aux], j5.[moneda] as [gen_moneda_moneda], j5.[moneda] as [moneda_aux], j6.[prioridadDocumento] as [doc_prioridadDocumento_prioridadDocumento], j6.[prioridadDocumento_codigo] as [doc_prioridadDocumento_prioridadDocumento_codigo], j6.[prioridadDocumento] as [prioridadDocumento_aux], j7.[bloquearDespacho] as [doc_subtipoDocumento_bloquearDespacho], j7.[cantidadAuxiliar] as [doc_subtipoDocumento_cantidadAuxiliar], j7.[cargarSolicitante] as [doc_subtipoDocumento_cargarSolicitante], j7.[cerrarSol] as [doc_subtipoDocumento_cerrarSol], j7.[consecutivo] as [doc_subtipoDocumento_consecutivo], j7.[id_tipoDocumento] as [doc_subtipoDocumento_id_tipoDocumento], j7.[prefijo] as [doc_subtipoDocumento_prefijo], j7.[programarPlaneadas] as [doc_subtipoDocumento_programarPlaneadas], j7.[subtipoDocumento] as [doc_subtipoDocumento_subtipoDocumento], j7.[subtipoDocumento_codigo] as [doc_subtipoDocumento_subtipoDocumento_codigo], j7.[tipoCobro] as [doc_subtipoDocumento_tipoCobro], j7.[valUrgente] as [doc_subtipoDocumento_valUrgente], j7.[verCentroCosto] as [doc_subtipoDocumento_verCentroCosto], j7.[verIncoterm] as [doc_subtipoDocumento_verIncoterm], j7.[subtipoDocumento] as [subtipoDocumento_aux], j8.[codigorecursiva] as [ter_sucursal_codigorecursiva], j8.[contacto] as [ter_sucursal_contacto], j8.[Direccion] as [ter_sucursal_Direccion], j8.[Email] as [ter_sucursal_Email], j8.[Fax] as [ter_sucursal_Fax], j8.[id_estadoTercero] as [ter_sucursal_id_estadoTercero], j8.[id_tercero] as [ter_sucursal_id_tercero], j8.[id_usuario_asesor] as [ter_sucursal_id_usuario_asesor], j8.[id_usuario_tecnico] as [ter_sucursal_id_usuario_tecnico], j8.[id_zona] as [ter_sucursal_id_zona], j8.[paraAlquiler] as [ter_sucursal_paraAlquiler], j8.[paraSoporte] as [ter_sucursal_paraSoporte], j8.[paraVenta] as [ter_sucursal_paraVenta], j8.[sucursal] as [ter_sucursal_sucursal], j8.[sucursal_codigo] as [ter_sucursal_sucursal_codigo], j8.[telefono] as [ter_sucursal_telefono], j8.[sucursal] as [sucursal_aux], j9.[contacto] as [ter_tercero_cliente_contacto], j9.[direccion] as [ter_tercero_cliente_direccion], j9.[id_zona] as [ter_tercero_cliente_id_zona], j9.[telefono] as [ter_tercero_cliente_telefono], j9.[tercero] as [ter_tercero_cliente_tercero], j9.[tercero_codigo] as [ter_tercero_cliente_tercero_codigo], j9.[tercero] as [tercero_cliente_aux], j10.[tercero] as [ter_tercero_proveedor_tercero], j10.[tercero_codigo] as [ter_tercero_proveedor_tercero_codigo], j10.[tercero] as [tercero_proveedor_aux], j11.[tipoDocumento] as [doc_tipoDocumento_tipoDocumento], j11.[tipoDocumento_codigo] as [doc_tipoDocumento_tipoDocumento_codigo], j11.[tipoDocumento] as [tipodocumento_aux], j12.[nombre] as [seg_usuario_recibe_nombre], j12.[usuario_codigo] as [seg_usuario_recibe_usuario_codigo], j12.[nombre] as [usuario_recibe_aux], j13.[zona] as [gen_zona_zona], j13.[zona_codigo] as [gen_zona_zona_codigo], j13.[zona] as [zona_aux], j14.[motivoCancelacion] as [ort_motivoCancelacion_motivoCancelacion], j14.[motivoCancelacion_codigo] as [ort_motivoCancelacion_motivoCancelacion_codigo], j14.[motivoCancelacion] as [motivoCancelacion_aux], j15.[sistema] as [cat_sistema_sistema], j15.[sistema] as [sistema_aux], j16.[tipoServicio] as [gen_tipoServicio_tipoServicio], j16.[tipoServicio] as [tipoServicio_aux], j17.[nombre] as [seg_usuario_coordinador_nombre], j17.[usuario_codigo] as [seg_usuario_coordinador_usuario_codigo], j17.[nombre] as [usuario_coordinador_aux], tp.[documento_numero] as [doc_documento_ot_documento_numero], tp.[prefijo] as [doc_documento_ot_prefijo], t.[enTaller] as [doc_documento_ot_entaller], tp.[id_tercero_cliente] as [doc_documento_ot_id_tercero_cliente], tp.[id_tercero_proveedor] as [doc_documento_ot_id_tercero_proveedor], j4.[estadoTipoDocumento_codigo] as [doc_documento_ot_doc_estadoTipoDocumento__doTipoDocumento_codigo], t.[id_equipo] as [doc_documento_ot_id_equipo], t.[id_tipoServicio] as [doc_documento_ot_id_tiposervicio], tp.[id_estadoTipoDocumento] as [doc_documento_ot_id_estadoTipoDocumento], tp.[id_documento] as [doc_documento_ot_id_documento], j7.[subtipoDocumento] as [doc_documento_ot_doc_subtipodocumento_subtipodocumento], tp.[fechaCierre_ff] as [doc_documento_ot_fechacierre_ff], j7.[prefijo] as [doc_documento_ot_doc_subtipodocumento_prefijo], j9.[tercero] as [doc_documento_ot_ter_tercero_cliente_tercero], t.[direccionUbicacion] as [doc_documento_ot_direccionubicacion], tp.[id_zona] as [doc_documento_ot_id_zona], tp.[telefono] as [doc_documento_ot_telefono], tp.[contacto] as [doc_documento_ot_contacto], tp.[motivoServicio] as [doc_documento_ot_motivoservicio], tp.[id_departamentoSolicitud] as [doc_documento_ot_id_departamentosolicitud], tp.[fecha_fh] as [doc_documento_ot_fecha_fh], j4.[estadoTipoDocumento] as [doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento], t.[trabajos] as [doc_documento_ot_trabajos], j4.[editaDocumento] as [doc_documento_ot_doc_estadoTipoDocumento_editaDocumento], tp.[id_subtipoDocumento] as [doc_documento_ot_id_subtipoDocumento], t.[documento_codigo] as [doc_documento_ot_documento_codigo], tp.[fechaSugerida_fh] as [doc_documento_ot_fechaSugerida_fh], tp.[fechaLimite_fh] as [doc_documento_ot_fechaLimite_fh], tp.[id_prioridadDocumento] as [doc_documento_ot_id_prioridadDocumento]
  from [doc_documento.ot] t join [doc_documento] tp on tp.id = t.id
  left join [ort_departamentoSolicitud] j1 on j1.id = tp.[id_departamentoSolicitud]
  left join [doc_documento] j2 on j2.id = tp.[id_documento]
  left join [equ_equipo] j3 on j3.id = t.[id_equipo]
  left join [doc_estadoTipoDocumento] j4 on j4.id = tp.[id_estadoTipoDocumento]
  left join [gen_moneda] j5 on j5.id = tp.[id_moneda]
  left join [doc_prioridadDocumento] j6 on j6.id = tp.[id_prioridadDocumento]
  left join [doc_subtipoDocumento] j7 on j7.id = tp.[id_subtipoDocumento]
  left join [ter_sucursal] j8 on j8.id = tp.[id_sucursal]
  left join [ter_tercero] j9 on j9.id = tp.[id_tercero_cliente]
  left join [ter_tercero] j10 on j10.id = tp.[id_tercero_proveedor]
  left join [doc_tipoDocumento] j11 on j11.id = tp.[id_tipodocumento]
  left join [seg_usuario] j12 on j12.id = tp.[id_usuario_recibe]
  left join [gen_zona] j13 on j13.id = tp.[id_zona]
  left join [ort_motivoCancelacion] j14 on j14.id = t.[id_motivoCancelacion]
  left join [cat_sistema] j15 on j15.id = t.[id_sistema]
  left join [gen_tipoServicio] j16 on j16.id = t.[id_tipoServicio]
  left join [seg_usuario] j17 on j17.id = t.[id_usuario_coordinador];
create view view_doc_documento_ot_pruebaCheckList as
  select t.*, j1p.[contacto] as [doc_documento_ot_contacto], j1p.[documento_numero] as [doc_documento_ot_documento_numero], j1p.[fecha_fh] as [doc_documento_ot_fecha_fh], j1p.[fechaCierre_ff] as [doc_documento_ot_fechaCierre_ff], j1p.[fechaLimite_fh] as [doc_documento_ot_fechaLimite_fh], j1p.[fechaSugerida_fh] as [doc_documento_ot_fechaSugerida_fh], j1p.[id_departamentoSolicitud] as [doc_documento_ot_id_departamentoSolicitud], j1p.[id_documento] as [doc_documento_ot_id_documento], j1.[id_equipo] as [doc_documento_ot_id_equipo], j1p.[id_estadoTipoDocumento] as [doc_documento_ot_id_estadoTipoDocumento], j1p.[id_prioridadDocumento] as [doc_documento_ot_id_prioridadDocumento], j1p.[id_subtipoDocumento] as [doc_documento_ot_id_subtipoDocumento], j1p.[id_tercero_cliente] as [doc_documento_ot_id_tercero_cliente], j1p.[id_tercero_proveedor] as [doc_documento_ot_id_tercero_proveedor], j1p.[id_zona] as [doc_documento_ot_id_zona], j1p.[motivoServicio] as [doc_documento_ot_motivoServicio], j1p.[prefijo] as [doc_documento_ot_prefijo], j1p.[telefono] as [doc_documento_ot_telefono], j1.[direccionUbicacion] as [doc_documento_ot_direccionUbicacion], j1.[documento.ot] as [doc_documento_ot_documento.ot], j1.[documento_codigo] as [doc_documento_ot_documento_codigo], j1.[enTaller] as [doc_documento_ot_enTaller], j1.[id_tipoServicio] as [doc_documento_ot_id_tipoServicio], j1.[trabajos] as [doc_documento_ot_trabajos], j1.[documento.ot] as [documento.ot_aux], j2.[pruebaCheckList] as [cat_pruebaCheckList_pruebaCheckList], j2.[pruebachecklist_codigo] as [cat_pruebaCheckList_pruebachecklist_codigo], j2.[pruebaCheckList] as [pruebaCheckList_aux], j1.[id_equipo] as [doc_documento.ot_id_equipo], j3.[estadoTipoDocumento_codigo] as [doc_documento_ot_doc_estadoTipoDocumento__doTipoDocumento_codigo], j4.[subtipoDocumento] as [doc_documento_ot_doc_subtipodocumento_subtipodocumento], j4.[prefijo] as [doc_documento_ot_doc_subtipodocumento_prefijo], j5.[tercero] as [doc_documento_ot_ter_tercero_cliente_tercero], j3.[estadoTipoDocumento] as [doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento], j3.[editaDocumento] as [doc_documento_ot_doc_estadoTipoDocumento_editaDocumento]
  from [doc_documento.ot_pruebaCheckList] t
  left join [doc_documento.ot] j1 on j1.id = t.[id_documento.ot]
  left join [doc_documento] j1p on j1p.id = j1.id
  left join [cat_pruebaCheckList] j2 on j2.id = t.[id_pruebaCheckList]
  left join [doc_estadoTipoDocumento] j3 on j3.id = j1p.[id_estadoTipoDocumento]
  left join [doc_subtipoDocumento] j4 on j4.id = j1p.[id_subtipoDocumento]
  left join [ter_tercero] j5 on j5.id = j1p.[id_tercero_cliente];
create view view_doc_documento_requisicion as
  select t.*, tp.[asunto] as [asunto], tp.[cargo] as [cargo], tp.[contacto] as [contacto], tp.[costo] as [costo], tp.[costoPlaneado] as [costoPlaneado], tp.[direccionEntrega] as [direccionEntrega], tp.[documento] as [documento], tp.[documento_numero] as [documento_numero], tp.[email] as [email], tp.[fax] as [fax], tp.[fecha_fh] as [fecha_fh], tp.[fechaCierre_ff] as [fechaCierre_ff], tp.[fechaLimite_fh] as [fechaLimite_fh], tp.[fechaSugerida_fh] as [fechaSugerida_fh], tp.[id_departamentoSolicitud] as [id_departamentoSolicitud], tp.[id_documento] as [id_documento], tp.[id_equipo] as [id_equipo], tp.[id_estadoTipoDocumento] as [id_estadoTipoDocumento], tp.[id_moneda] as [id_moneda], tp.[id_prioridadDocumento] as [id_prioridadDocumento], tp.[id_subtipoDocumento] as [id_subtipoDocumento], tp.[id_sucursal] as [id_sucursal], tp.[id_tercero_cliente] as [id_tercero_cliente], tp.[id_tercero_proveedor] as [id_tercero_proveedor], tp.[id_tipodocumento] as [id_tipodocumento], tp.[id_usuario_recibe] as [id_usuario_recibe], tp.[id_zona] as [id_zona], tp.[ivaPlaneado] as [ivaPlaneado], tp.[motivoServicio] as [motivoServicio], tp.[prefijo] as [prefijo], tp.[solicitante] as [solicitante], tp.[subtotalPlaneado] as [subtotalPlaneado], tp.[telefono] as [telefono], tp.[telefonoEntrega] as [telefonoEntrega], tp.[total] as [total], tp.[totalPlaneado] as [totalPlaneado], j1.[departamentoSolicitud] as [ort_departamentoSolicitud_departamentoSolicitud], j1.[departamentoSolicitud_codigo] as [ort_departamentoSolicitud_departamentoSolicitud_codigo], j1.[departamentoSolicitud] as [departamentoSolicitud_aux], j2.[contacto] as [doc_documento_contacto], j2.[documento] as [doc_documento_documento], j2.[documento_numero] as [doc_documento_documento_numero], j2.[fecha_fh] as [doc_documento_fecha_fh], j2.[fechaCierre_ff] as [doc_documento_fechaCierre_ff], j2.[id_documento] as [doc_documento_id_documento], j2.[id_estadoTipoDocumento] as [doc_documento_id_estadoTipoDocumento], j2.[id_prioridadDocumento] as [doc_documento_id_prioridadDocumento], j2.[id_subtipoDocumento] as [doc_documento_id_subtipoDocumento], j2.[id_tercero_cliente] as [doc_documento_id_tercero_cliente], j2.[id_tercero_proveedor] as [doc_documento_id_tercero_proveedor], j2.[prefijo] as [doc_documento_prefijo], j2.[documento] as [documento_aux], j3.[equipo] as [equ_equipo_equipo], j3.[equipo_codigo] as [equ_equipo_equipo_codigo], j3.[equipo_serial] as [equ_equipo_equipo_serial], j3.[horometroActual] as [equ_equipo_horometroActual], j3.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j3.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j3.[equipo] as [equipo_aux], j4.[color] as [doc_estadoTipoDocumento_color], j4.[descripcion] as [doc_estadoTipoDocumento_descripcion], j4.[estadoTipoDocumento] as [doc_estadoTipoDocumento_estadoTipoDocumento], j4.[estadoTipoDocumento_codigo] as [doc_estadoTipoDocumento_estadoTipoDocumento_codigo], j4.[id_tipoDocumento] as [doc_estadoTipoDocumento_id_tipoDocumento], j4.[observacionesObligatorio] as [doc_estadoTipoDocumento_observacionesObligatorio], j4.[estadoTipoDocumento] as [estadoTipoDocumento_aux], j5.[moneda] as [gen_moneda_moneda], j5.[moneda] as [moneda_aux], j6.[prioridadDocumento] as [doc_prioridadDocumento_prioridadDocumento], j6.[prioridadDocumento_codigo] as [doc_prioridadDocumento_prioridadDocumento_codigo], j6.[prioridadDocumento] as [prioridadDocumento_aux], j7.[bloquearDespacho] as [doc_subtipoDocumento_bloquearDespacho], j7.[cantidadAuxiliar] as [doc_subtipoDocumento_cantidadAuxiliar], j7.[cargarSolicitante] as [doc_subtipoDocumento_cargarSolicitante], j7.[cerrarSol] as [doc_subtipoDocumento_cerrarSol], j7.[consecutivo] as [doc_subtipoDocumento_consecutivo], j7.[id_tipoDocumento] as [doc_subtipoDocumento_id_tipoDocumento], j7.[prefijo] as [doc_subtipoDocumento_prefijo], j7.[programarPlaneadas] as [doc_subtipoDocumento_programarPlaneadas], j7.[subtipoDocumento] as [doc_subtipoDocumento_subtipoDocumento], j7.[subtipoDocumento_codigo] as [doc_subtipoDocumento_subtipoDocumento_codigo], j7.[tipoCobro] as [doc_subtipoDocumento_tipoCobro], j7.[valUrgente] as [doc_subtipoDocumento_valUrgente], j7.[verCentroCosto] as [doc_subtipoDocumento_verCentroCosto], j7.[verIncoterm] as [doc_subtipoDocumento_verIncoterm], j7.[subtipoDocumento] as [subtipoDocumento_aux], j8.[codigorecursiva] as [ter_sucursal_codigorecursiva], j8.[contacto] as [ter_sucursal_contacto], j8.[Direccion] as [ter_sucursal_Direccion], j8.[Email] as [ter_sucursal_Email], j8.[Fax] as [ter_sucursal_Fax], j8.[id_estadoTercero] as [ter_sucursal_id_estadoTercero], j8.[id_tercero] as [ter_sucursal_id_tercero], j8.[id_usuario_asesor] as [ter_sucursal_id_usuario_asesor], j8.[id_usuario_tecnico] as [ter_sucursal_id_usuario_tecnico], j8.[id_zona] as [ter_sucursal_id_zona], j8.[paraAlquiler] as [ter_sucursal_paraAlquiler], j8.[paraSoporte] as [ter_sucursal_paraSoporte], j8.[paraVenta] as [ter_sucursal_paraVenta], j8.[sucursal] as [ter_sucursal_sucursal], j8.[sucursal_codigo] as [ter_sucursal_sucursal_codigo], j8.[telefono] as [ter_sucursal_telefono], j8.[sucursal] as [sucursal_aux], j9.[contacto] as [ter_tercero_cliente_contacto], j9.[direccion] as [ter_tercero_cliente_direccion], j9.[id_zona] as [ter_tercero_cliente_id_zona], j9.[telefono] as [ter_tercero_cliente_telefono], j9.[tercero] as [ter_tercero_cliente_tercero], j9.[tercero_codigo] as [ter_tercero_cliente_tercero_codigo], j9.[tercero] as [tercero_cliente_aux], j10.[tercero] as [ter_tercero_proveedor_tercero], j10.[tercero_codigo] as [ter_tercero_proveedor_tercero_codigo], j10.[tercero] as [tercero_proveedor_aux], j11.[tipoDocumento] as [doc_tipoDocumento_tipoDocumento], j11.[tipoDocumento_codigo] as [doc_tipoDocumento_tipoDocumento_codigo], j11.[tipoDocumento] as [tipodocumento_aux], j12.[nombre] as [seg_usuario_recibe_nombre], j12.[usuario_codigo] as [seg_usuario_recibe_usuario_codigo], j12.[nombre] as [usuario_recibe_aux], j13.[zona] as [gen_zona_zona], j13.[zona_codigo] as [gen_zona_zona_codigo], j13.[zona] as [zona_aux]
  from [doc_documento.requisicion] t join [doc_documento] tp on tp.id = t.id
  left join [ort_departamentoSolicitud] j1 on j1.id = tp.[id_departamentoSolicitud]
  left join [doc_documento] j2 on j2.id = tp.[id_documento]
  left join [equ_equipo] j3 on j3.id = tp.[id_equipo]
  left join [doc_estadoTipoDocumento] j4 on j4.id = tp.[id_estadoTipoDocumento]
  left join [gen_moneda] j5 on j5.id = tp.[id_moneda]
  left join [doc_prioridadDocumento] j6 on j6.id = tp.[id_prioridadDocumento]
  left join [doc_subtipoDocumento] j7 on j7.id = tp.[id_subtipoDocumento]
  left join [ter_sucursal] j8 on j8.id = tp.[id_sucursal]
  left join [ter_tercero] j9 on j9.id = tp.[id_tercero_cliente]
  left join [ter_tercero] j10 on j10.id = tp.[id_tercero_proveedor]
  left join [doc_tipoDocumento] j11 on j11.id = tp.[id_tipodocumento]
  left join [seg_usuario] j12 on j12.id = tp.[id_usuario_recibe]
  left join [gen_zona] j13 on j13.id = tp.[id_zona];
create view view_doc_documento_salida as
  select t.*, tp.[asunto] as [asunto], tp.[cargo] as [cargo], tp.[contacto] as [contacto], tp.[costo] as [costo], tp.[costoPlaneado] as [costoPlaneado], tp.[direccionEntrega] as [direccionEntrega], tp.[documento] as [documento], tp.[documento_numero] as [documento_numero], tp.[email] as [email], tp.[fax] as [fax], tp.[fecha_fh] as [fecha_fh], tp.[fechaCierre_ff] as [fechaCierre_ff], tp.[fechaLimite_fh] as [fechaLimite_fh], tp.[fechaSugerida_fh] as [fechaSugerida_fh], tp.[id_departamentoSolicitud] as [id_departamentoSolicitud], tp.[id_documento] as [id_documento], tp.[id_equipo] as [id_equipo], tp.[id_estadoTipoDocumento] as [id_estadoTipoDocumento], tp.[id_moneda] as [id_moneda], tp.[id_prioridadDocumento] as [id_prioridadDocumento], tp.[id_subtipoDocumento] as [id_subtipoDocumento], tp.[id_sucursal] as [id_sucursal], tp.[id_tercero_cliente] as [id_tercero_cliente], tp.[id_tipodocumento] as [id_tipodocumento], tp.[id_usuario_recibe] as [id_usuario_recibe], tp.[id_zona] as [id_zona], tp.[ivaPlaneado] as [ivaPlaneado], tp.[motivoServicio] as [motivoServicio], tp.[prefijo] as [prefijo], tp.[solicitante] as [solicitante], tp.[subtotalPlaneado] as [subtotalPlaneado], tp.[telefono] as [telefono], tp.[telefonoEntrega] as [telefonoEntrega], tp.[total] as [total], tp.[totalPlaneado] as [totalPlaneado], j1.[departamentoSolicitud] as [ort_departamentoSolicitud_departamentoSolicitud], j1.[departamentoSolicitud_codigo] as [ort_departamentoSolicitud_departamentoSolicitud_codigo], j1.[departamentoSolicitud] as [departamentoSolicitud_aux], j2.[contacto] as [doc_documento_contacto], j2.[documento] as [doc_documento_documento], j2.[documento_numero] as [doc_documento_documento_numero], j2.[fecha_fh] as [doc_documento_fecha_fh], j2.[fechaCierre_ff] as [doc_documento_fechaCierre_ff], j2.[id_documento] as [doc_documento_id_documento], j2.[id_estadoTipoDocumento] as [doc_documento_id_estadoTipoDocumento], j2.[id_prioridadDocumento] as [doc_documento_id_prioridadDocumento], j2.[id_subtipoDocumento] as [doc_documento_id_subtipoDocumento], j2.[id_tercero_cliente] as [doc_documento_id_tercero_cliente], j2.[id_tercero_proveedor] as [doc_documento_id_tercero_proveedor], j2.[prefijo] as [doc_documento_prefijo], j2.[documento] as [documento_aux], j3.[equipo] as [equ_equipo_equipo], j3.[equipo_codigo] as [equ_equipo_equipo_codigo], j3.[equipo_serial] as [equ_equipo_equipo_serial], j3.[horometroActual] as [equ_equipo_horometroActual], j3.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j3.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j3.[equipo] as [equipo_aux], j4.[color] as [doc_estadoTipoDocumento_color], j4.[descripcion] as [doc_estadoTipoDocumento_descripcion], j4.[estadoTipoDocumento] as [doc_estadoTipoDocumento_estadoTipoDocumento], j4.[estadoTipoDocumento_codigo] as [doc_estadoTipoDocumento_estadoTipoDocumento_codigo], j4.[id_tipoDocumento] as [doc_estadoTipoDocumento_id_tipoDocumento], j4.[observacionesObligatorio] as [doc_estadoTipoDocumento_observacionesObligatorio], j4.[estadoTipoDocumento] as [estadoTipoDocumento_aux], j5.[moneda] as [gen_moneda_moneda], j5.[moneda] as [moneda_aux], j6.[prioridadDocumento] as [doc_prioridadDocumento_prioridadDocumento], j6.[prioridadDocumento_codigo] as [doc_prioridadDocumento_prioridadDocumento_codigo], j6.[prioridadDocumento] as [prioridadDocumento_aux], j7.[bloquearDespacho] as [doc_subtipoDocumento_bloquearDespacho], j7.[cantidadAuxiliar] as [doc_subtipoDocumento_cantidadAuxiliar], j7.[cargarSolicitante] as [doc_subtipoDocumento_cargarSolicitante], j7.[cerrarSol] as [doc_subtipoDocumento_cerrarSol], j7.[consecutivo] as [doc_subtipoDocumento_consecutivo], j7.[id_tipoDocumento] as [doc_subtipoDocumento_id_tipoDocumento], j7.[prefijo] as [doc_subtipoDocumento_prefijo], j7.[programarPlaneadas] as [doc_subtipoDocumento_programarPlaneadas], j7.[subtipoDocumento] as [doc_subtipoDocumento_subtipoDocumento], j7.[subtipoDocumento_codigo] as [doc_subtipoDocumento_subtipoDocumento_codigo], j7.[tipoCobro] as [doc_subtipoDocumento_tipoCobro], j7.[valUrgente] as [doc_subtipoDocumento_valUrgente], j7.[verCentroCosto] as [doc_subtipoDocumento_verCentroCosto], j7.[verIncoterm] as [doc_subtipoDocumento_verIncoterm], j7.[subtipoDocumento] as [subtipoDocumento_aux], j8.[codigorecursiva] as [ter_sucursal_codigorecursiva], j8.[contacto] as [ter_sucursal_contacto], j8.[Direccion] as [ter_sucursal_Direccion], j8.[Email] as [ter_sucursal_Email], j8.[Fax] as [ter_sucursal_Fax], j8.[id_estadoTercero] as [ter_sucursal_id_estadoTercero], j8.[id_tercero] as [ter_sucursal_id_tercero], j8.[id_usuario_asesor] as [ter_sucursal_id_usuario_asesor], j8.[id_usuario_tecnico] as [ter_sucursal_id_usuario_tecnico], j8.[id_zona] as [ter_sucursal_id_zona], j8.[paraAlquiler] as [ter_sucursal_paraAlquiler], j8.[paraSoporte] as [ter_sucursal_paraSoporte], j8.[paraVenta] as [ter_sucursal_paraVenta], j8.[sucursal] as [ter_sucursal_sucursal], j8.[sucursal_codigo] as [ter_sucursal_sucursal_codigo], j8.[telefono] as [ter_sucursal_telefono], j8.[sucursal] as [sucursal_aux], j9.[contacto] as [ter_tercero_cliente_contacto], j9.[direccion] as [ter_tercero_cliente_direccion], j9.[id_zona] as [ter_tercero_cliente_id_zona], j9.[telefono] as [ter_tercero_cliente_telefono], j9.[tercero] as [ter_tercero_cliente_tercero], j9.[tercero_codigo] as [ter_tercero_cliente_tercero_codigo], j9.[tercero] as [tercero_cliente_aux], j10.[tercero] as [ter_tercero_proveedor_tercero], j10.[tercero_codigo] as [ter_tercero_proveedor_tercero_codigo], j10.[tercero] as [tercero_proveedor_aux], j11.[tipoDocumento] as [doc_tipoDocumento_tipoDocumento], j11.[tipoDocumento_codigo] as [doc_tipoDocumento_tipoDocumento_codigo], j11.[tipoDocumento] as [tipodocumento_aux], j12.[nombre] as [seg_usuario_recibe_nombre], j12.[usuario_codigo] as [seg_usuario_recibe_usuario_codigo], j12.[nombre] as [usuario_recibe_aux], j13.[zona] as [gen_zona_zona], j13.[zona_codigo] as [gen_zona_zona_codigo], j13.[zona] as [zona_aux], tp.[documento_numero] as [doc_documento_salida_documento_numero], tp.[prefijo] as [doc_documento_salida_prefijo]
  from [doc_documento.salida] t join [doc_documento] tp on tp.id = t.id
  left join [ort_departamentoSolicitud] j1 on j1.id = tp.[id_departamentoSolicitud]
  left join [doc_documento] j2 on j2.id = tp.[id_documento]
  left join [equ_equipo] j3 on j3.id = tp.[id_equipo]
  left join [doc_estadoTipoDocumento] j4 on j4.id = tp.[id_estadoTipoDocumento]
  left join [gen_moneda] j5 on j5.id = tp.[id_moneda]
  left join [doc_prioridadDocumento] j6 on j6.id = tp.[id_prioridadDocumento]
  left join [doc_subtipoDocumento] j7 on j7.id = tp.[id_subtipoDocumento]
  left join [ter_sucursal] j8 on j8.id = tp.[id_sucursal]
  left join [ter_tercero] j9 on j9.id = tp.[id_tercero_cliente]
  left join [ter_tercero] j10 on j10.id = t.[id_tercero_proveedor]
  left join [doc_tipoDocumento] j11 on j11.id = tp.[id_tipodocumento]
  left join [seg_usuario] j12 on j12.id = tp.[id_usuario_recibe]
  left join [gen_zona] j13 on j13.id = tp.[id_zona];
create view view_doc_documento_solicitud as
  select t.*, tp.[asunto] as [asunto], tp.[cargo] as [cargo], tp.[contacto] as [contacto], tp.[costo] as [costo], tp.[costoPlaneado] as [costoPlaneado], tp.[direccionEntrega] as [direccionEntrega], tp.[documento] as [documento], tp.[documento_numero] as [documento_numero], tp.[email] as [email], tp.[fax] as [fax], tp.[fecha_fh] as [fecha_fh], tp.[fechaCierre_ff] as [fechaCierre_ff], tp.[fechaLimite_fh] as [fechaLimite_fh], tp.[fechaSugerida_fh] as [fechaSugerida_fh], tp.[id_departamentoSolicitud] as [id_departamentoSolicitud], tp.[id_documento] as [id_documento], tp.[id_equipo] as [id_equipo], tp.[id_estadoTipoDocumento] as [id_estadoTipoDocumento], tp.[id_moneda] as [id_moneda], tp.[id_prioridadDocumento] as [id_prioridadDocumento], tp.[id_subtipoDocumento] as [id_subtipoDocumento], tp.[id_sucursal] as [id_sucursal], tp.[id_tercero_cliente] as [id_tercero_cliente], tp.[id_tercero_proveedor] as [id_tercero_proveedor], tp.[id_tipodocumento] as [id_tipodocumento], tp.[id_usuario_recibe] as [id_usuario_recibe], tp.[id_zona] as [id_zona], tp.[ivaPlaneado] as [ivaPlaneado], tp.[motivoServicio] as [motivoServicio], tp.[prefijo] as [prefijo], tp.[solicitante] as [solicitante], tp.[subtotalPlaneado] as [subtotalPlaneado], tp.[telefono] as [telefono], tp.[telefonoEntrega] as [telefonoEntrega], tp.[total] as [total], tp.[totalPlaneado] as [totalPlaneado], j1.[departamentoSolicitud] as [ort_departamentoSolicitud_departamentoSolicitud], j1.[departamentoSolicitud_codigo] as [ort_departamentoSolicitud_departamentoSolicitud_codigo], j1.[departamentoSolicitud] as [departamentoSolicitud_aux], j2.[contacto] as [doc_documento_contacto], j2.[documento] as [doc_documento_documento], j2.[documento_numero] as [doc_documento_documento_numero], j2.[fecha_fh] as [doc_documento_fecha_fh], j2.[fechaCierre_ff] as [doc_documento_fechaCierre_ff], j2.[id_documento] as [doc_documento_id_documento], j2.[id_estadoTipoDocumento] as [doc_documento_id_estadoTipoDocumento], j2.[id_prioridadDocumento] as [doc_documento_id_prioridadDocumento], j2.[id_subtipoDocumento] as [doc_documento_id_subtipoDocumento], j2.[id_tercero_cliente] as [doc_documento_id_tercero_cliente], j2.[id_tercero_proveedor] as [doc_documento_id_tercero_proveedor], j2.[prefijo] as [doc_documento_prefijo], j2.[documento] as [documento_aux], j3.[equipo] as [equ_equipo_equipo], j3.[equipo_codigo] as [equ_equipo_equipo_codigo], j3.[equipo_serial] as [equ_equipo_equipo_serial], j3.[horometroActual] as [equ_equipo_horometroActual], j3.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j3.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j3.[equipo] as [equipo_aux], j4.[color] as [doc_estadoTipoDocumento_color], j4.[descripcion] as [doc_estadoTipoDocumento_descripcion], j4.[estadoTipoDocumento] as [doc_estadoTipoDocumento_estadoTipoDocumento], j4.[estadoTipoDocumento_codigo] as [doc_estadoTipoDocumento_estadoTipoDocumento_codigo], j4.[id_tipoDocumento] as [doc_estadoTipoDocumento_id_tipoDocumento], j4.[observacionesObligatorio] as [doc_estadoTipoDocumento_observacionesObligatorio], j4.[estadoTipoDocumento] as [estadoTipoDocumento_aux], j5.[moneda] as [gen_moneda_moneda], j5.[moneda] as [moneda_aux], j6.[prioridadDocumento] as [doc_prioridadDocumento_prioridadDocumento], j6.[prioridadDocumento_codigo] as [doc_prioridadDocumento_prioridadDocumento_codigo], j6.[prioridadDocumento] as [prioridadDocumento_aux], j7.[bloquearDespacho] as [doc_subtipoDocumento_bloquearDespacho], j7.[cantidadAuxiliar] as [doc_subtipoDocumento_cantidadAuxiliar], j7.[cargarSolicitante] as [doc_subtipoDocumento_cargarSolicitante], j7.[cerrarSol] as [doc_subtipoDocumento_cerrarSol], j7.[consecutivo] as [doc_subtipoDocumento_consecutivo], j7.[id_tipoDocumento] as [doc_subtipoDocumento_id_tipoDocumento], j7.[prefijo] as [doc_subtipoDocumento_prefijo], j7.[programarPlaneadas] as [doc_subtipoDocumento_programarPlaneadas], j7.[subtipoDocumento] as [doc_subtipoDocumento_subtipoDocumento], j7.[subtipoDocumento_codigo] as [doc_subtipoDocumento_subtipoDocumento_codigo], j7.[tipoCobro] as [doc_subtipoDocumento_tipoCobro], j7.[valUrgente] as [doc_subtipoDocumento_valUrgente], j7.[verCentroCosto] as [doc_subtipoDocumento_verCentroCosto], j7.[verIncoterm] as [doc_subtipoDocumento_verIncoterm], j7.[subtipoDocumento] as [subtipoDocumento_aux], j8.[codigorecursiva] as [ter_sucursal_codigorecursiva], j8.[contacto] as [ter_sucursal_contacto], j8.[Direccion] as [ter_sucursal_Direccion], j8.[Email] as [ter_sucursal_Email], j8.[Fax] as [ter_sucursal_Fax], j8.[id_estadoTercero] as [ter_sucursal_id_estadoTercero], j8.[id_tercero] as [ter_sucursal_id_tercero], j8.[id_usuario_asesor] as [ter_sucursal_id_usuario_asesor], j8.[id_usuario_tecnico] as [ter_sucursal_id_usuario_tecnico], j8.[id_zona] as [ter_sucursal_id_zona], j8.[paraAlquiler] as [ter_sucursal_paraAlquiler], j8.[paraSoporte] as [ter_sucursal_paraSoporte], j8.[paraVenta] as [ter_sucursal_paraVenta], j8.[sucursal] as [ter_sucursal_sucursal], j8.[sucursal_codigo] as [ter_sucursal_sucursal_codigo], j8.[telefono] as [ter_sucursal_telefono], j8.[sucursal] as [sucursal_aux], j9.[contacto] as [ter_tercero_cliente_contacto], j9.[direccion] as [ter_tercero_cliente_direccion], j9.[id_zona] as [ter_tercero_cliente_id_zona], j9.[telefono] as [ter_tercero_cliente_telefono], j9.[tercero] as [ter_tercero_cliente_tercero], j9.[tercero_codigo] as [ter_tercero_cliente_tercero_codigo], j9.[tercero] as [tercero_cliente_aux], j10.[tercero] as [ter_tercero_proveedor_tercero], j10.[tercero_codigo] as [ter_tercero_proveedor_tercero_codigo], j10.[tercero] as [tercero_proveedor_aux], j11.[tipoDocumento] as [doc_tipoDocumento_tipoDocumento], j11.[tipoDocumento_codigo] as [doc_tipoDocumento_tipoDocumento_codigo], j11.[tipoDocumento] as [tipodocumento_aux], j12.[nombre] as [seg_usuario_recibe_nombre], j12.[usuario_codigo] as [seg_usuario_recibe_usuario_codigo], j12.[nombre] as [usuario_recibe_aux], j13.[zona] as [gen_zona_zona], j13.[zona_codigo] as [gen_zona_zona_codigo], j13.[zona] as [zona_aux], j14.[nombre] as [seg_usuario_asignado_nombre], j14.[usuario_codigo] as [seg_usuario_asignado_usuario_codigo], j14.[nombre] as [usuario_asignado_aux], j4.[estadoTipoDocumento_codigo] as [doc_documento_solicitud_doc_estadoTipodo__dotipodocumento_codigo], tp.[id_tercero_cliente] as [doc_documento_solicitud_id_tercero_cliente], tp.[prefijo] as [doc_documento_solicitud_prefijo], tp.[documento_numero] as [doc_documento_solicitud_documento_numero], j9.[tercero] as [doc_documento_solicitud_ter_tercero_cliente_tercero], tp.[fecha_fh] as [doc_documento_solicitud_fecha_fh], tp.[fechaSugerida_fh] as [doc_documento_solicitud_fechasugerida_fh], tp.[fechaLimite_fh] as [doc_documento_solicitud_fechaLimite_fh], tp.[fechaCierre_ff] as [doc_documento_solicitud_fechaCierre_ff], t.[documento_codigo] as [doc_documento_solicitud_documento_codigo], tp.[id_subtipoDocumento] as [doc_documento_solicitud_id_subtipoDocumento], tp.[id_tercero_proveedor] as [doc_documento_solicitud_id_tercero_proveedor], tp.[id_prioridadDocumento] as [doc_documento_solicitud_id_prioridadDocumento], tp.[id_estadoTipoDocumento] as [doc_documento_solicitud_id_estadoTipoDocumento], t.[id_usuario_asignado] as [doc_documento_solicitud_id_usuario_asignado]
  from [doc_documento.solicitud] t join [doc_documento] tp on tp.id = t.id
  left join [ort_departamentoSolicitud] j1 on j1.id = tp.[id_departamentoSolicitud]
  left join [doc_documento] j2 on j2.id = tp.[id_documento]
  left join [equ_equipo] j3 on j3.id = tp.[id_equipo]
  left join [doc_estadoTipoDocumento] j4 on j4.id = tp.[id_estadoTipoDocumento]
  left join [gen_moneda] j5 on j5.id = tp.[id_moneda]
  left join [doc_prioridadDocumento] j6 on j6.id = tp.[id_prioridadDocumento]
  left join [doc_subtipoDocumento] j7 on j7.id = tp.[id_subtipoDocumento]
  left join [ter_sucursal] j8 on j8.id = tp.[id_sucursal]
  left join [ter_tercero] j9 on j9.id = tp.[id_tercero_cliente]
  left join [ter_tercero] j10 on j10.id = tp.[id_tercero_proveedor]
  left join [doc_tipoDocumento] j11 on j11.id = tp.[id_tipodocumento]
  left join [seg_usuario] j12 on j12.id = tp.[id_usuario_recibe]
  left join [gen_zona] j13 on j13.id = tp.[id_zona]
  left join [seg_usuario] j14 on j14.id = t.[id_usuario_asignado];
create view view_doc_documento_traslado as
  select t.*, tp.[asunto] as [asunto], tp.[cargo] as [cargo], tp.[contacto] as [contacto], tp.[costo] as [costo], tp.[costoPlaneado] as [costoPlaneado], tp.[direccionEntrega] as [direccionEntrega], tp.[documento] as [documento], tp.[documento_numero] as [documento_numero], tp.[email] as [email], tp.[fax] as [fax], tp.[fecha_fh] as [fecha_fh], tp.[fechaCierre_ff] as [fechaCierre_ff], tp.[fechaLimite_fh] as [fechaLimite_fh], tp.[fechaSugerida_fh] as [fechaSugerida_fh], tp.[id_departamentoSolicitud] as [id_departamentoSolicitud], tp.[id_documento] as [id_documento], tp.[id_equipo] as [id_equipo], tp.[id_estadoTipoDocumento] as [id_estadoTipoDocumento], tp.[id_moneda] as [id_moneda], tp.[id_prioridadDocumento] as [id_prioridadDocumento], tp.[id_subtipoDocumento] as [id_subtipoDocumento], tp.[id_sucursal] as [id_sucursal], tp.[id_tercero_cliente] as [id_tercero_cliente], tp.[id_tercero_proveedor] as [id_tercero_proveedor], tp.[id_tipodocumento] as [id_tipodocumento], tp.[id_usuario_recibe] as [id_usuario_recibe], tp.[id_zona] as [id_zona], tp.[ivaPlaneado] as [ivaPlaneado], tp.[motivoServicio] as [motivoServicio], tp.[prefijo] as [prefijo], tp.[solicitante] as [solicitante], tp.[subtotalPlaneado] as [subtotalPlaneado], tp.[telefono] as [telefono], tp.[telefonoEntrega] as [telefonoEntrega], tp.[total] as [total], tp.[totalPlaneado] as [totalPlaneado], j1.[departamentoSolicitud] as [ort_departamentoSolicitud_departamentoSolicitud], j1.[departamentoSolicitud_codigo] as [ort_departamentoSolicitud_departamentoSolicitud_codigo], j1.[departamentoSolicitud] as [departamentoSolicitud_aux], j2.[contacto] as [doc_documento_contacto], j2.[documento] as [doc_documento_documento], j2.[documento_numero] as [doc_documento_documento_numero], j2.[fecha_fh] as [doc_documento_fecha_fh], j2.[fechaCierre_ff] as [doc_documento_fechaCierre_ff], j2.[id_documento] as [doc_documento_id_documento], j2.[id_estadoTipoDocumento] as [doc_documento_id_estadoTipoDocumento], j2.[id_prioridadDocumento] as [doc_documento_id_prioridadDocumento], j2.[id_subtipoDocumento] as [doc_documento_id_subtipoDocumento], j2.[id_tercero_cliente] as [doc_documento_id_tercero_cliente], j2.[id_tercero_proveedor] as [doc_documento_id_tercero_proveedor], j2.[prefijo] as [doc_documento_prefijo], j2.[documento] as [documento_aux], j3.[equipo] as [equ_equipo_equipo], j3.[equipo_codigo] as [equ_equipo_equipo_codigo], j3.[equipo_serial] as [equ_equipo_equipo_serial], j3.[horometroActual] as [equ_equipo_horometroActual], j3.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j3.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j3.[equipo] as [equipo_aux], j4.[color] as [doc_estadoTipoDocumento_color], j4.[descripcion] as [doc_estadoTipoDocumento_descripcion], j4.[estadoTipoDocumento] as [doc_estadoTipoDocumento_estadoTipoDocumento], j4.[estadoTipoDocumento_codigo] as [doc_estadoTipoDocumento_estadoTipoDocumento_codigo], j4.[id_tipoDocumento] as [doc_estadoTipoDocumento_id_tipoDocumento], j4.[observacionesObligatorio] as [doc_estadoTipoDocumento_observacionesObligatorio], j4.[estadoTipoDocumento] as [estadoTipoDocumento_aux], j5.[moneda] as [gen_moneda_moneda], j5.[moneda] as [moneda_aux], j6.[prioridadDocumento] as [doc_prioridadDocumento_prioridadDocumento], j6.[prioridadDocumento_codigo] as [doc_prioridadDocumento_prioridadDocumento_codigo], j6.[prioridadDocumento] as [prioridadDocumento_aux], j7.[bloquearDespacho] as [doc_subtipoDocumento_bloquearDespacho], j7.[cantidadAuxiliar] as [doc_subtipoDocumento_cantidadAuxiliar], j7.[cargarSolicitante] as [doc_subtipoDocumento_cargarSolicitante], j7.[cerrarSol] as [doc_subtipoDocumento_cerrarSol], j7.[consecutivo] as [doc_subtipoDocumento_consecutivo], j7.[id_tipoDocumento] as [doc_subtipoDocumento_id_tipoDocumento], j7.[prefijo] as [doc_subtipoDocumento_prefijo], j7.[programarPlaneadas] as [doc_subtipoDocumento_programarPlaneadas], j7.[subtipoDocumento] as [doc_subtipoDocumento_subtipoDocumento], j7.[subtipoDocumento_codigo] as [doc_subtipoDocumento_subtipoDocumento_codigo], j7.[tipoCobro] as [doc_subtipoDocumento_tipoCobro], j7.[valUrgente] as [doc_subtipoDocumento_valUrgente], j7.[verCentroCosto] as [doc_subtipoDocumento_verCentroCosto], j7.[verIncoterm] as [doc_subtipoDocumento_verIncoterm], j7.[subtipoDocumento] as [subtipoDocumento_aux], j8.[codigorecursiva] as [ter_sucursal_codigorecursiva], j8.[contacto] as [ter_sucursal_contacto], j8.[Direccion] as [ter_sucursal_Direccion], j8.[Email] as [ter_sucursal_Email], j8.[Fax] as [ter_sucursal_Fax], j8.[id_estadoTercero] as [ter_sucursal_id_estadoTercero], j8.[id_tercero] as [ter_sucursal_id_tercero], j8.[id_usuario_asesor] as [ter_sucursal_id_usuario_asesor], j8.[id_usuario_tecnico] as [ter_sucursal_id_usuario_tecnico], j8.[id_zona] as [ter_sucursal_id_zona], j8.[paraAlquiler] as [ter_sucursal_paraAlquiler], j8.[paraSoporte] as [ter_sucursal_paraSoporte], j8.[paraVenta] as [ter_sucursal_paraVenta], j8.[sucursal] as [ter_sucursal_sucursal], j8.[sucursal_codigo] as [ter_sucursal_sucursal_codigo], j8.[telefono] as [ter_sucursal_telefono], j8.[sucursal] as [sucursal_aux], j9.[contacto] as [ter_tercero_cliente_contacto], j9.[direccion] as [ter_tercero_cliente_direccion], j9.[id_zona] as [ter_tercero_cliente_id_zona], j9.[telefono] as [ter_tercero_cliente_telefono], j9.[tercero] as [ter_tercero_cliente_tercero], j9.[tercero_codigo] as [ter_tercero_cliente_tercero_codigo], j9.[tercero] as [tercero_cliente_aux], j10.[tercero] as [ter_tercero_proveedor_tercero], j10.[tercero_codigo] as [ter_tercero_proveedor_tercero_codigo], j10.[tercero] as [tercero_proveedor_aux], j11.[tipoDocumento] as [doc_tipoDocumento_tipoDocumento], j11.[tipoDocumento_codigo] as [doc_tipoDocumento_tipoDocumento_codigo], j11.[tipoDocumento] as [tipodocumento_aux], j12.[nombre] as [seg_usuario_recibe_nombre], j12.[usuario_codigo] as [seg_usuario_recibe_usuario_codigo], j12.[nombre] as [usuario_recibe_aux], j13.[zona] as [gen_zona_zona], j13.[zona_codigo] as [gen_zona_zona_codigo], j13.[zona] as [zona_aux]
  from [doc_documento.traslado] t join [doc_documento] tp on tp.id = t.id
  left join [ort_departamentoSolicitud] j1 on j1.id = tp.[id_departamentoSolicitud]
  left join [doc_documento] j2 on j2.id = tp.[id_documento]
  left join [equ_equipo] j3 on j3.id = tp.[id_equipo]
  left join [doc_estadoTipoDocumento] j4 on j4.id = tp.[id_estadoTipoDocumento]
  left join [gen_moneda] j5 on j5.id = tp.[id_moneda]
  left join [doc_prioridadDocumento] j6 on j6.id = tp.[id_prioridadDocumento]
  left join [doc_subtipoDocumento] j7 on j7.id = tp.[id_subtipoDocumento]
  left join [ter_sucursal] j8 on j8.id = tp.[id_sucursal]
  left join [ter_tercero] j9 on j9.id = tp.[id_tercero_cliente]
  left join [ter_tercero] j10 on j10.id = tp.[id_tercero_proveedor]
  left join [doc_tipoDocumento] j11 on j11.id = tp.[id_tipodocumento]
  left join [seg_usuario] j12 on j12.id = tp.[id_usuario_recibe]
  left join [gen_zona] j13 on j13.id = tp.[id_zona];
create view view_doc_documentoAtributo as
  select t.*, j1.[contacto] as [doc_documento_contacto], j1.[documento] as [doc_documento_documento], j1.[documento_numero] as [doc_documento_documento_numero], j1.[fecha_fh] as [doc_documento_fecha_fh], j1.[fechaCierre_ff] as [doc_documento_fechaCierre_ff], j1.[id_documento] as [doc_documento_id_documento], j1.[id_estadoTipoDocumento] as [doc_documento_id_estadoTipoDocumento], j1.[id_prioridadDocumento] as [doc_documento_id_prioridadDocumento], j1.[id_subtipoDocumento] as [doc_documento_id_subtipoDocumento], j1.[id_tercero_cliente] as [doc_documento_id_tercero_cliente], j1.[id_tercero_proveedor] as [doc_documento_id_tercero_proveedor], j1.[prefijo] as [doc_documento_prefijo], j1.[documento] as [documento_aux], j2.[opcionatributo] as [equ_opcionAtributo_opcionatributo], j2.[opcionatributo] as [opcionAtributo_aux], j3.[esVariable] as [cat_atributo_esVariable], j3.[id_seccionAtributo] as [cat_atributo_id_seccionAtributo], j3.[id_tipoAtributo] as [cat_atributo_id_tipoAtributo], j3.[atributo] as [cat_atributo_atributo], j3.[atributo_codigo] as [cat_atributo_atributo_codigo], j3.[atributo] as [atributo_aux]
  from [doc_documentoAtributo] t
  left join [doc_documento] j1 on j1.id = t.[id_documento]
  left join [equ_opcionAtributo] j2 on j2.id = t.[id_opcionAtributo]
  left join [cat_atributo] j3 on j3.id = t.[id_atributo];
create view view_doc_documentoComentario as
  select t.*, j1.[contacto] as [doc_documento_contacto], j1.[documento] as [doc_documento_documento], j1.[documento_numero] as [doc_documento_documento_numero], j1.[fecha_fh] as [doc_documento_fecha_fh], j1.[fechaCierre_ff] as [doc_documento_fechaCierre_ff], j1.[id_documento] as [doc_documento_id_documento], j1.[id_estadoTipoDocumento] as [doc_documento_id_estadoTipoDocumento], j1.[id_prioridadDocumento] as [doc_documento_id_prioridadDocumento], j1.[id_subtipoDocumento] as [doc_documento_id_subtipoDocumento], j1.[id_tercero_cliente] as [doc_documento_id_tercero_cliente], j1.[id_tercero_proveedor] as [doc_documento_id_tercero_proveedor], j1.[prefijo] as [doc_documento_prefijo], j1.[documento] as [documento_aux]
  from [doc_documentoComentario] t
  left join [doc_documento] j1 on j1.id = t.[id_documento];
create view view_doc_estadoTipoDocumento as
  select t.*, j1.[tipoDocumento] as [doc_tipoDocumento_tipoDocumento], j1.[tipoDocumento_codigo] as [doc_tipoDocumento_tipoDocumento_codigo], j1.[tipoDocumento] as [tipoDocumento_aux]
  from [doc_estadoTipoDocumento] t
  left join [doc_tipoDocumento] j1 on j1.id = t.[id_tipoDocumento];
create view view_doc_estadoTipoDocumento_perfil as
  select t.*, j1.[color] as [doc_estadoTipoDocumento_color], j1.[descripcion] as [doc_estadoTipoDocumento_descripcion], j1.[estadoTipoDocumento] as [doc_estadoTipoDocumento_estadoTipoDocumento], j1.[estadoTipoDocumento_codigo] as [doc_estadoTipoDocumento_estadoTipoDocumento_codigo], j1.[id_tipoDocumento] as [doc_estadoTipoDocumento_id_tipoDocumento], j1.[observacionesObligatorio] as [doc_estadoTipoDocumento_observacionesObligatorio], j1.[estadoTipoDocumento] as [estadoTipoDocumento_aux], j2.[perfil] as [seg_perfil_perfil], j2.[perfil] as [perfil_aux]
  from [doc_estadoTipoDocumento_perfil] t
  left join [doc_estadoTipoDocumento] j1 on j1.id = t.[id_estadoTipoDocumento]
  left join [seg_perfil] j2 on j2.id = t.[id_perfil];
create view view_doc_estadoTipoDocumento_subtipoDocumento as
  select t.*, j1.[estadoTipoDocumento] as [doc_estadoTipoDocumento_destino_estadoTipoDocumento], j1.[estadoTipoDocumento_codigo] as [doc_estadoTipoDocumento_destino_estadoTipoDocumento_codigo], j1.[estadoTipoDocumento] as [estadotipodocumento_destino_aux]
  from [doc_estadoTipoDocumento_subtipoDocumento] t
  left join [doc_estadoTipoDocumento] j1 on j1.id = t.[id_estadotipodocumento_destino];
create view view_doc_estrategiaPrioridad as
  select t.*
  from [doc_estrategiaPrioridad] t;
create view view_doc_flujoDocumento as
  select t.*, j1.[id_tipoDocumento] as [doc_subtipoDocumento_origen_id_tipoDocumento], j1.[subtipoDocumento] as [doc_subtipoDocumento_origen_subtipoDocumento], j1.[subtipoDocumento_codigo] as [doc_subtipoDocumento_origen_subtipoDocumento_codigo], j1.[subtipoDocumento] as [subtipoDocumento_origen_aux], j2.[estadoTipoDocumento] as [doc_estadoTipoDocumento_origen_estadoTipoDocumento], j2.[estadoTipoDocumento_codigo] as [doc_estadoTipoDocumento_origen_estadoTipoDocumento_codigo], j2.[estadoTipoDocumento] as [estadotipoDocumento_origen_aux]
  from [doc_flujoDocumento] t
  left join [doc_subtipoDocumento] j1 on j1.id = t.[id_subtipoDocumento_origen]
  left join [doc_estadoTipoDocumento] j2 on j2.id = t.[id_estadotipoDocumento_origen];
create view view_doc_itemDocumento as
  select t.*, j1.[bodega] as [gen_bodega_bodega], j1.[bodega_codigo] as [gen_bodega_bodega_codigo], j1.[bodega] as [bodega_aux], j2.[catalogo] as [cat_catalogo_catalogo], j2.[codigoInventario] as [cat_catalogo_codigoInventario], j2.[precioVenta] as [cat_catalogo_precioVenta], j2.[id_subtipocatalogo] as [cat_catalogo_id_subtipocatalogo], j2.[catalogo_codigo] as [cat_catalogo_catalogo_codigo], j2.[catalogo] as [catalogo_aux], j3.[contacto] as [doc_documento_contacto], j3.[documento] as [doc_documento_documento], j3.[documento_numero] as [doc_documento_documento_numero], j3.[fecha_fh] as [doc_documento_fecha_fh], j3.[fechaCierre_ff] as [doc_documento_fechaCierre_ff], j3.[id_documento] as [doc_documento_id_documento], j3.[id_estadoTipoDocumento] as [doc_documento_id_estadoTipoDocumento], j3.[id_prioridadDocumento] as [doc_documento_id_prioridadDocumento], j3.[id_subtipoDocumento] as [doc_documento_id_subtipoDocumento], j3.[id_tercero_cliente] as [doc_documento_id_tercero_cliente], j3.[id_tercero_proveedor] as [doc_documento_id_tercero_proveedor], j3.[prefijo] as [doc_documento_prefijo], j3.[documento] as [documento_aux], j4.[itemDocumento] as [doc_itemDocumento_superior_itemDocumento], j4.[itemDocumento] as [itemDocumento_superior_aux], j5.[id_moneda] as [cat_listaPrecio_id_moneda], j5.[listaPrecio] as [cat_listaPrecio_listaPrecio], j5.[listaPrecio] as [listaprecio_aux]
  from [doc_itemDocumento] t
  left join [gen_bodega] j1 on j1.id = t.[id_bodega]
  left join [cat_catalogo] j2 on j2.id = t.[id_catalogo]
  left join [doc_documento] j3 on j3.id = t.[id_documento]
  left join [doc_itemDocumento] j4 on j4.id = t.[id_itemDocumento_superior]
  left join [cat_listaPrecio] j5 on j5.id = t.[id_listaprecio];
create view view_doc_medioSolicitud as
  select t.*
  from [doc_medioSolicitud] t;
create view view_doc_pendienteDocumento as
  select t.*, j1.[tipoDocumento] as [doc_tipoDocumento_tipoDocumento], j1.[tipoDocumento_codigo] as [doc_tipoDocumento_tipoDocumento_codigo], j1.[tipoDocumento] as [tipoDocumento_aux], j2.[contacto] as [doc_documento_contacto], j2.[documento] as [doc_documento_documento], j2.[documento_numero] as [doc_documento_documento_numero], j2.[fecha_fh] as [doc_documento_fecha_fh], j2.[fechaCierre_ff] as [doc_documento_fechaCierre_ff], j2.[id_documento] as [doc_documento_id_documento], j2.[id_estadoTipoDocumento] as [doc_documento_id_estadoTipoDocumento], j2.[id_prioridadDocumento] as [doc_documento_id_prioridadDocumento], j2.[id_subtipoDocumento] as [doc_documento_id_subtipoDocumento], j2.[id_tercero_cliente] as [doc_documento_id_tercero_cliente], j2.[id_tercero_proveedor] as [doc_documento_id_tercero_proveedor], j2.[prefijo] as [doc_documento_prefijo], j2.[documento] as [documento_aux], j3.[catalogo] as [cat_catalogo_catalogo], j3.[codigoInventario] as [cat_catalogo_codigoInventario], j3.[catalogo] as [catalogo_aux], j4.[reporteTecnico] as [ort_reporteTecnico_reporteTecnico], j4.[reporteTecnico_codigo] as [ort_reporteTecnico_reporteTecnico_codigo], j4.[numero] as [ort_reporteTecnico_numero], j4.[reporteTecnico] as [reporteTecnico_aux]
  from [doc_pendienteDocumento] t
  left join [doc_tipoDocumento] j1 on j1.id = t.[id_tipoDocumento]
  left join [doc_documento] j2 on j2.id = t.[id_documento]
  left join [cat_catalogo] j3 on j3.id = t.[id_catalogo]
  left join [ort_reporteTecnico] j4 on j4.id = t.[id_reporteTecnico];
create view view_doc_pendienteDocumento_doc_itemDocumento as
  select t.*, j1.[cantidadEjecutado] as [doc_itemDocumento_cantidadEjecutado], j1.[cantidadPlaneado] as [doc_itemDocumento_cantidadPlaneado], j1.[detalle] as [doc_itemDocumento_detalle], j1.[id_catalogo] as [doc_itemDocumento_id_catalogo], j1.[itemDocumento] as [doc_itemDocumento_itemDocumento], j1.[porcdto] as [doc_itemDocumento_porcdto], j1.[porciva] as [doc_itemDocumento_porciva], j1.[valorUnitarioPlaneado] as [doc_itemDocumento_valorUnitarioPlaneado], j1.[totalPlaneado] as [doc_itemDocumento_totalPlaneado], j1.[totalEjecutado] as [doc_itemDocumento_totalEjecutado], j1.[costoPlaneado] as [doc_itemDocumento_costoPlaneado], j1.[costoEjecutado] as [doc_itemDocumento_costoEjecutado], j1.[IVAplaneado] as [doc_itemDocumento_IVAplaneado], j1.[SUBTOTALplaneado] as [doc_itemDocumento_SUBTOTALplaneado], j1.[subtotalEjecutado] as [doc_itemDocumento_subtotalEjecutado], j1.[ivaEjecutado] as [doc_itemDocumento_ivaEjecutado], j1.[cantAuxiliar] as [doc_itemDocumento_cantAuxiliar], j1.[itemDocumento] as [itemDocumento_aux], j2.[id_documento] as [doc_pendienteDocumento_id_documento]
  from [doc_pendienteDocumento_doc_itemDocumento] t
  left join [doc_itemDocumento] j1 on j1.id = t.[id_itemDocumento]
  left join [doc_pendienteDocumento] j2 on j2.id = t.[id_pendienteDocumento];
create view view_doc_pregunta as
  select t.*
  from [doc_pregunta] t;
create view view_doc_prioridadDocumento as
  select t.*, j1.[estrategiaPrioridad] as [doc_estrategiaPrioridad_estrategiaPrioridad], j1.[estrategiaPrioridad_codigo] as [doc_estrategiaPrioridad_estrategiaPrioridad_codigo], j1.[estrategiaPrioridad] as [estrategiaPrioridad_aux], j2.[tipoDocumento] as [doc_tipoDocumento_tipoDocumento], j2.[tipoDocumento_codigo] as [doc_tipoDocumento_tipoDocumento_codigo], j2.[tipoDocumento] as [tipoDocumento_aux]
  from [doc_prioridadDocumento] t
  left join [doc_estrategiaPrioridad] j1 on j1.id = t.[id_estrategiaPrioridad]
  left join [doc_tipoDocumento] j2 on j2.id = t.[id_tipoDocumento];
create view view_doc_prioridadSubtipoDocumento as
  select t.*, j1.[bloquearDespacho] as [doc_subtipoDocumento_bloquearDespacho], j1.[cantidadAuxiliar] as [doc_subtipoDocumento_cantidadAuxiliar], j1.[cargarSolicitante] as [doc_subtipoDocumento_cargarSolicitante], j1.[cerrarSol] as [doc_subtipoDocumento_cerrarSol], j1.[consecutivo] as [doc_subtipoDocumento_consecutivo], j1.[id_tipoDocumento] as [doc_subtipoDocumento_id_tipoDocumento], j1.[prefijo] as [doc_subtipoDocumento_prefijo], j1.[programarPlaneadas] as [doc_subtipoDocumento_programarPlaneadas], j1.[subtipoDocumento] as [doc_subtipoDocumento_subtipoDocumento], j1.[subtipoDocumento_codigo] as [doc_subtipoDocumento_subtipoDocumento_codigo], j1.[tipoCobro] as [doc_subtipoDocumento_tipoCobro], j1.[valUrgente] as [doc_subtipoDocumento_valUrgente], j1.[verCentroCosto] as [doc_subtipoDocumento_verCentroCosto], j1.[verIncoterm] as [doc_subtipoDocumento_verIncoterm], j1.[subtipoDocumento] as [subtipoDocumento_aux]
  from [doc_prioridadSubtipoDocumento] t
  left join [doc_subtipoDocumento] j1 on j1.id = t.[id_subtipoDocumento];
create view view_doc_subtipoDocumento as
  select t.*, j1.[tipoDocumento] as [doc_tipoDocumento_tipoDocumento], j1.[tipoDocumento_codigo] as [doc_tipoDocumento_tipoDocumento_codigo], j1.[tipoDocumento] as [tipoDocumento_aux]
  from [doc_subtipoDocumento] t
  left join [doc_tipoDocumento] j1 on j1.id = t.[id_tipoDocumento];
create view view_doc_subtipoDocumento_atributo as
  select t.*, j1.[esVariable] as [cat_atributo_esVariable], j1.[id_seccionAtributo] as [cat_atributo_id_seccionAtributo], j1.[id_tipoAtributo] as [cat_atributo_id_tipoAtributo], j1.[atributo] as [cat_atributo_atributo], j1.[atributo_codigo] as [cat_atributo_atributo_codigo], j1.[atributo] as [atributo_aux], j2.[bloquearDespacho] as [doc_subtipoDocumento_bloquearDespacho], j2.[cantidadAuxiliar] as [doc_subtipoDocumento_cantidadAuxiliar], j2.[cargarSolicitante] as [doc_subtipoDocumento_cargarSolicitante], j2.[cerrarSol] as [doc_subtipoDocumento_cerrarSol], j2.[consecutivo] as [doc_subtipoDocumento_consecutivo], j2.[id_tipoDocumento] as [doc_subtipoDocumento_id_tipoDocumento], j2.[prefijo] as [doc_subtipoDocumento_prefijo], j2.[programarPlaneadas] as [doc_subtipoDocumento_programarPlaneadas], j2.[subtipoDocumento] as [doc_subtipoDocumento_subtipoDocumento], j2.[subtipoDocumento_codigo] as [doc_subtipoDocumento_subtipoDocumento_codigo], j2.[tipoCobro] as [doc_subtipoDocumento_tipoCobro], j2.[valUrgente] as [doc_subtipoDocumento_valUrgente], j2.[verCentroCosto] as [doc_subtipoDocumento_verCentroCosto], j2.[verIncoterm] as [doc_subtipoDocumento_verIncoterm], j2.[subtipoDocumento] as [subtipoDocumento_aux]
  from [doc_subtipoDocumento_atributo] t
  left join [cat_atributo] j1 on j1.id = t.[id_atributo]
  left join [doc_subtipoDocumento] j2 on j2.id = t.[id_subtipoDocumento];
create view view_doc_subtipoLectura as
  select t.*, j1.[id_tipoDocumento] as [doc_subtipoDocumento_origen_id_tipoDocumento], j1.[subtipoDocumento] as [doc_subtipoDocumento_origen_subtipoDocumento], j1.[subtipoDocumento_codigo] as [doc_subtipoDocumento_origen_subtipoDocumento_codigo], j1.[subtipoDocumento] as [subtipoDocumento_origen_aux], j2.[bloquearDespacho] as [doc_subtipoDocumento_bloquearDespacho], j2.[cantidadAuxiliar] as [doc_subtipoDocumento_cantidadAuxiliar], j2.[cargarSolicitante] as [doc_subtipoDocumento_cargarSolicitante], j2.[cerrarSol] as [doc_subtipoDocumento_cerrarSol], j2.[consecutivo] as [doc_subtipoDocumento_consecutivo], j2.[id_tipoDocumento] as [doc_subtipoDocumento_id_tipoDocumento], j2.[prefijo] as [doc_subtipoDocumento_prefijo], j2.[programarPlaneadas] as [doc_subtipoDocumento_programarPlaneadas], j2.[subtipoDocumento] as [doc_subtipoDocumento_subtipoDocumento], j2.[subtipoDocumento_codigo] as [doc_subtipoDocumento_subtipoDocumento_codigo], j2.[tipoCobro] as [doc_subtipoDocumento_tipoCobro], j2.[valUrgente] as [doc_subtipoDocumento_valUrgente], j2.[verCentroCosto] as [doc_subtipoDocumento_verCentroCosto], j2.[verIncoterm] as [doc_subtipoDocumento_verIncoterm], j2.[subtipoDocumento] as [subtipoDocumento_aux]
  from [doc_subtipoLectura] t
  left join [doc_subtipoDocumento] j1 on j1.id = t.[id_subtipoDocumento_origen]
  left join [doc_subtipoDocumento] j2 on j2.id = t.[id_subtipoDocumento];
create view view_doc_tipoDocumento as
  select t.*
  from [doc_tipoDocumento] t;
create view view_equ_alquiler as
  select t.*
  from [equ_alquiler] t;
create view view_equ_campana as
  select t.*, j1p.[catalogo] as [cat_catalogo_tempario_catalogo], j1p.[catalogo_codigo] as [cat_catalogo_tempario_catalogo_codigo], j1p.[catalogo] as [catalogo.tempario_aux], j1p.[catalogo] as [cat_catalogo.tempario_catalogo.tempario], j1.[duracionEstimada] as [cat_catalogo.tempario_duracionEstimada], j1.[esCiclico] as [cat_catalogo.tempario_esCiclico], j1.[detieneEquipos] as [cat_catalogo.tempario_detieneEquipos], j1.[horasDetencion] as [cat_catalogo.tempario_horasDetencion], j1.[periodoHoras] as [cat_catalogo.tempario_periodoHoras], j1.[facturaTodo] as [cat_catalogo.tempario_facturaTodo], j1.[periodoDias] as [cat_catalogo.tempario_periodoDias], j1.[porcGarantia] as [cat_catalogo.tempario_porcGarantia], j1.[porcTropicalizacion] as [cat_catalogo.tempario_porcTropicalizacion]
  from [equ_campana] t
  left join [cat_catalogo.tempario] j1 on j1.id = t.[id_catalogo.tempario]
  left join [cat_catalogo] j1p on j1p.id = j1.id;
create view view_equ_cicloHorometro as
  select t.*, j1.[equipo] as [equ_equipo_equipo], j1.[equipo_codigo] as [equ_equipo_equipo_codigo], j1.[equipo_serial] as [equ_equipo_equipo_serial], j1.[horometroActual] as [equ_equipo_horometroActual], j1.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j1.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j1.[equipo] as [equipo_aux]
  from [equ_cicloHorometro] t
  left join [equ_equipo] j1 on j1.id = t.[id_equipo];
create view view_equ_detalleAlquiler as
  select t.*, j1.[catalogo] as [cat_catalogo_catalogo], j1.[codigoInventario] as [cat_catalogo_codigoInventario], j1.[precioVenta] as [cat_catalogo_precioVenta], j1.[id_subtipocatalogo] as [cat_catalogo_id_subtipocatalogo], j1.[catalogo_codigo] as [cat_catalogo_catalogo_codigo], j1.[catalogo] as [catalogo_aux], j2p.[documento_numero] as [doc_documento_alquiler_documento_numero], j2p.[prefijo] as [doc_documento_alquiler_prefijo], j2.[documento.alquiler] as [doc_documento_alquiler_documento.alquiler], j2.[documento.alquiler] as [documento.alquiler_aux], j3.[equipo] as [equ_equipo_equipo], j3.[equipo_codigo] as [equ_equipo_equipo_codigo], j3.[equipo_serial] as [equ_equipo_equipo_serial], j3.[horometroActual] as [equ_equipo_horometroActual], j3.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j3.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j3.[equipo] as [equipo_aux], j4.[codigorecursiva] as [ter_sucursal_codigorecursiva], j4.[contacto] as [ter_sucursal_contacto], j4.[Direccion] as [ter_sucursal_Direccion], j4.[Email] as [ter_sucursal_Email], j4.[Fax] as [ter_sucursal_Fax], j4.[id_estadoTercero] as [ter_sucursal_id_estadoTercero], j4.[id_tercero] as [ter_sucursal_id_tercero], j4.[id_usuario_asesor] as [ter_sucursal_id_usuario_asesor], j4.[id_usuario_tecnico] as [ter_sucursal_id_usuario_tecnico], j4.[id_zona] as [ter_sucursal_id_zona], j4.[paraAlquiler] as [ter_sucursal_paraAlquiler], j4.[paraSoporte] as [ter_sucursal_paraSoporte], j4.[paraVenta] as [ter_sucursal_paraVenta], j4.[sucursal] as [ter_sucursal_sucursal], j4.[sucursal_codigo] as [ter_sucursal_sucursal_codigo], j4.[telefono] as [ter_sucursal_telefono], j4.[sucursal] as [sucursal_aux]
  from [equ_detalleAlquiler] t
  left join [cat_catalogo] j1 on j1.id = t.[id_catalogo]
  left join [doc_documento.alquiler] j2 on j2.id = t.[id_documento.alquiler]
  left join [doc_documento] j2p on j2p.id = j2.id
  left join [equ_equipo] j3 on j3.id = t.[id_equipo]
  left join [ter_sucursal] j4 on j4.id = t.[id_sucursal];
create view view_equ_detallePagoAlquiler as
  select t.*, j1.[contacto] as [doc_documento_contacto], j1.[documento] as [doc_documento_documento], j1.[documento_numero] as [doc_documento_documento_numero], j1.[fecha_fh] as [doc_documento_fecha_fh], j1.[fechaCierre_ff] as [doc_documento_fechaCierre_ff], j1.[id_documento] as [doc_documento_id_documento], j1.[id_estadoTipoDocumento] as [doc_documento_id_estadoTipoDocumento], j1.[id_prioridadDocumento] as [doc_documento_id_prioridadDocumento], j1.[id_subtipoDocumento] as [doc_documento_id_subtipoDocumento], j1.[id_tercero_cliente] as [doc_documento_id_tercero_cliente], j1.[id_tercero_proveedor] as [doc_documento_id_tercero_proveedor], j1.[prefijo] as [doc_documento_prefijo], j1.[documento] as [documento_aux], j2.[pagoAlquiler] as [equ_pagoAlquiler_pagoAlquiler], j2.[pagoAlquiler] as [pagoAlquiler_aux]
  from [equ_detallePagoAlquiler] t
  left join [doc_documento] j1 on j1.id = t.[id_documento]
  left join [equ_pagoAlquiler] j2 on j2.id = t.[id_pagoAlquiler];
create view view_equ_equipo as
  select t.*, j1p.[catalogo] as [cat_catalogo_equipo_catalogo], j1p.[codigoInventario] as [cat_catalogo_equipo_codigoInventario], j1p.[id_subtipocatalogo] as [cat_catalogo_equipo_id_subtipocatalogo], j1p.[catalogo_codigo] as [cat_catalogo_equipo_catalogo_codigo], j1.[id_familia] as [cat_catalogo_equipo_id_familia], j1.[manejaHorometro] as [cat_catalogo_equipo_manejaHorometro], j1p.[catalogo] as [catalogo.equipo_aux], j2.[equipo] as [equ_equipo_equipo], j2.[equipo_codigo] as [equ_equipo_equipo_codigo], j2.[equipo_serial] as [equ_equipo_equipo_serial], j2.[horometroActual] as [equ_equipo_horometroActual], j2.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j2.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j2.[equipo] as [equipo_aux], j3.[estadoequipo] as [equ_estadoEquipo_estadoequipo], j3.[estadoequipo] as [estadoEquipo_aux], j4.[sistema] as [cat_sistema_sistema], j4.[sistema] as [sistema_aux], j5.[codigorecursiva] as [ter_sucursal_codigorecursiva], j5.[contacto] as [ter_sucursal_contacto], j5.[Direccion] as [ter_sucursal_Direccion], j5.[Email] as [ter_sucursal_Email], j5.[Fax] as [ter_sucursal_Fax], j5.[id_estadoTercero] as [ter_sucursal_id_estadoTercero], j5.[id_tercero] as [ter_sucursal_id_tercero], j5.[id_usuario_asesor] as [ter_sucursal_id_usuario_asesor], j5.[id_usuario_tecnico] as [ter_sucursal_id_usuario_tecnico], j5.[id_zona] as [ter_sucursal_id_zona], j5.[paraAlquiler] as [ter_sucursal_paraAlquiler], j5.[paraSoporte] as [ter_sucursal_paraSoporte], j5.[paraVenta] as [ter_sucursal_paraVenta], j5.[sucursal] as [ter_sucursal_sucursal], j5.[sucursal_codigo] as [ter_sucursal_sucursal_codigo], j5.[telefono] as [ter_sucursal_telefono], j5.[sucursal] as [sucursal_aux], j6.[tercero] as [ter_tercero_tercero], j6.[tercero_codigo] as [ter_tercero_tercero_codigo], j6.[tercero_nombreCorto] as [ter_tercero_tercero_nombreCorto], j6.[tercero] as [tercero_aux], j7.[versionequipo] as [cat_versionEquipo_versionequipo], j7.[versionequipo] as [versionEquipo_aux], j8.[zona] as [gen_zona_zona], j8.[zona_codigo] as [gen_zona_zona_codigo], j8.[zona] as [zona_aux], j1p.[catalogo] as [cat_catalogo.equipo_catalogo.equipo], j1.[manejaHorometro] as [cat_catalogo.equipo_manejaHorometro], j1.[garantiaHoras] as [cat_catalogo.equipo_garantiahoras], j1.[garantiameses] as [cat_catalogo.equipo_garantiameses]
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
create view view_equ_equipoAtributo as
  select t.*, j1.[esVariable] as [cat_atributo_esVariable], j1.[id_seccionAtributo] as [cat_atributo_id_seccionAtributo], j1.[id_tipoAtributo] as [cat_atributo_id_tipoAtributo], j1.[atributo] as [cat_atributo_atributo], j1.[atributo_codigo] as [cat_atributo_atributo_codigo], j1.[atributo] as [atributo_aux], j2p.[contacto] as [doc_documento_ot_contacto], j2p.[documento_numero] as [doc_documento_ot_documento_numero], j2p.[fecha_fh] as [doc_documento_ot_fecha_fh], j2p.[fechaCierre_ff] as [doc_documento_ot_fechaCierre_ff], j2p.[fechaLimite_fh] as [doc_documento_ot_fechaLimite_fh], j2p.[fechaSugerida_fh] as [doc_documento_ot_fechaSugerida_fh], j2p.[id_departamentoSolicitud] as [doc_documento_ot_id_departamentoSolicitud], j2p.[id_documento] as [doc_documento_ot_id_documento], j2.[id_equipo] as [doc_documento_ot_id_equipo], j2p.[id_estadoTipoDocumento] as [doc_documento_ot_id_estadoTipoDocumento], j2p.[id_prioridadDocumento] as [doc_documento_ot_id_prioridadDocumento], j2p.[id_subtipoDocumento] as [doc_documento_ot_id_subtipoDocumento], j2p.[id_tercero_cliente] as [doc_documento_ot_id_tercero_cliente], j2p.[id_tercero_proveedor] as [doc_documento_ot_id_tercero_proveedor], j2p.[id_zona] as [doc_documento_ot_id_zona], j2p.[motivoServicio] as [doc_documento_ot_motivoServicio], j2p.[prefijo] as [doc_documento_ot_prefijo], j2p.[telefono] as [doc_documento_ot_telefono], j2.[direccionUbicacion] as [doc_documento_ot_direccionUbicacion], j2.[documento.ot] as [doc_documento_ot_documento.ot], j2.[documento_codigo] as [doc_documento_ot_documento_codigo], j2.[enTaller] as [doc_documento_ot_enTaller], j2.[id_tipoServicio] as [doc_documento_ot_id_tipoServicio], j2.[trabajos] as [doc_documento_ot_trabajos], j2.[documento.ot] as [documento.ot_aux], j3.[equipo] as [equ_equipo_equipo], j3.[equipo_codigo] as [equ_equipo_equipo_codigo], j3.[equipo_serial] as [equ_equipo_equipo_serial], j3.[horometroActual] as [equ_equipo_horometroActual], j3.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j3.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j3.[equipo] as [equipo_aux], j4.[opcionatributo] as [equ_opcionAtributo_opcionatributo], j4.[opcionatributo] as [opcionAtributo_aux], j5.[pruebaCheckList] as [cat_pruebaCheckList_pruebaCheckList], j5.[pruebachecklist_codigo] as [cat_pruebaCheckList_pruebachecklist_codigo], j5.[pruebaCheckList] as [pruebaCheckList_aux], j6.[compromisos] as [ort_reporteTecnico_compromisos], j6.[numero] as [ort_reporteTecnico_numero], j6.[recomendaciones] as [ort_reporteTecnico_recomendaciones], j6.[reporteTecnico] as [ort_reporteTecnico_reporteTecnico], j6.[reporteTecnico_codigo] as [ort_reporteTecnico_reporteTecnico_codigo], j6.[trabajos] as [ort_reporteTecnico_trabajos], j6.[reporteTecnico] as [reporteTecnico_aux], j2.[id_equipo] as [doc_documento.ot_id_equipo], j7.[estadoTipoDocumento_codigo] as [doc_documento_ot_doc_estadoTipoDocumento__doTipoDocumento_codigo], j8.[subtipoDocumento] as [doc_documento_ot_doc_subtipodocumento_subtipodocumento], j8.[prefijo] as [doc_documento_ot_doc_subtipodocumento_prefijo], j9.[tercero] as [doc_documento_ot_ter_tercero_cliente_tercero], j7.[estadoTipoDocumento] as [doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento], j7.[editaDocumento] as [doc_documento_ot_doc_estadoTipoDocumento_editaDocumento]
  from [equ_equipoAtributo] t
  left join [cat_atributo] j1 on j1.id = t.[id_atributo]
  left join [doc_documento.ot] j2 on j2.id = t.[id_documento.ot]
  left join [doc_documento] j2p on j2p.id = j2.id
  left join [equ_equipo] j3 on j3.id = t.[id_equipo]
  left join [equ_opcionAtributo] j4 on j4.id = t.[id_opcionAtributo]
  left join [cat_pruebaCheckList] j5 on j5.id = t.[id_pruebaCheckList]
  left join [ort_reporteTecnico] j6 on j6.id = t.[id_reporteTecnico]
  left join [doc_estadoTipoDocumento] j7 on j7.id = j2p.[id_estadoTipoDocumento]
  left join [doc_subtipoDocumento] j8 on j8.id = j2p.[id_subtipoDocumento]
  left join [ter_tercero] j9 on j9.id = j2p.[id_tercero_cliente];
create view view_equ_estadoEquipo as
  select t.*
  from [equ_estadoEquipo] t;
create view view_equ_falla as
  select t.*
  from [equ_falla] t;
create view view_equ_familia_falla as
  select t.*, j1.[falla] as [equ_falla_falla], j1.[falla_codigo] as [equ_falla_falla_codigo], j1.[procedimiento] as [equ_falla_procedimiento], j1.[falla] as [falla_aux], j2.[familia] as [gen_familia_familia], j2.[familia_codigo] as [gen_familia_familia_codigo], j2.[padre_familia_codigo] as [gen_familia_padre_familia_codigo], j2.[familia] as [familia_aux]
  from [equ_familia_falla] t
  left join [equ_falla] j1 on j1.id = t.[id_falla]
  left join [gen_familia] j2 on j2.id = t.[id_familia];
create view view_equ_opcionAtributo as
  select t.*, j1.[esVariable] as [cat_atributo_esVariable], j1.[id_seccionAtributo] as [cat_atributo_id_seccionAtributo], j1.[id_tipoAtributo] as [cat_atributo_id_tipoAtributo], j1.[atributo_codigo] as [cat_atributo_atributo_codigo], j1.[atributo] as [atributo_aux]
  from [equ_opcionAtributo] t
  left join [cat_atributo] j1 on j1.id = t.[id_atributo];
create view view_equ_pagoAlquiler as
  select t.*, j1p.[documento_numero] as [doc_documento_alquiler_documento_numero], j1p.[prefijo] as [doc_documento_alquiler_prefijo], j1.[documento.alquiler] as [doc_documento_alquiler_documento.alquiler], j1.[documento.alquiler] as [documento.alquiler_aux]
  from [equ_pagoAlquiler] t
  left join [doc_documento.alquiler] j1 on j1.id = t.[id_documento.alquiler]
  left join [doc_documento] j1p on j1p.id = j1.id;
create view view_equ_prestamo as
  select t.*
  from [equ_prestamo] t;
create view view_equ_prestamo_equipo as
  select t.*, j1.[equipo] as [equ_equipo_equipo], j1.[equipo_codigo] as [equ_equipo_equipo_codigo], j1.[equipo_serial] as [equ_equipo_equipo_serial], j1.[horometroActual] as [equ_equipo_horometroActual], j1.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j1.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j1.[equipo] as [equipo_aux], j2.[fechaCompromiso_ff] as [equ_prestamo_fechaCompromiso_ff], j2.[fechaPrestamo_ff] as [equ_prestamo_fechaPrestamo_ff]
  from [equ_prestamo_equipo] t
  left join [equ_equipo] j1 on j1.id = t.[id_equipo]
  left join [equ_prestamo] j2 on j2.id = t.[id_prestamo];
create view view_equ_tipoAtributo as
  select t.*
  from [equ_tipoAtributo] t;
create view view_equ_trazabilidad as
  select t.*, j1.[contacto] as [doc_documento_contacto], j1.[documento] as [doc_documento_documento], j1.[documento_numero] as [doc_documento_documento_numero], j1.[fecha_fh] as [doc_documento_fecha_fh], j1.[fechaCierre_ff] as [doc_documento_fechaCierre_ff], j1.[id_documento] as [doc_documento_id_documento], j1.[id_estadoTipoDocumento] as [doc_documento_id_estadoTipoDocumento], j1.[id_prioridadDocumento] as [doc_documento_id_prioridadDocumento], j1.[id_subtipoDocumento] as [doc_documento_id_subtipoDocumento], j1.[id_tercero_cliente] as [doc_documento_id_tercero_cliente], j1.[id_tercero_proveedor] as [doc_documento_id_tercero_proveedor], j1.[prefijo] as [doc_documento_prefijo], j1.[documento] as [documento_aux], j2.[equipo] as [equ_equipo_equipo], j2.[equipo_codigo] as [equ_equipo_equipo_codigo], j2.[equipo_serial] as [equ_equipo_equipo_serial], j2.[horometroActual] as [equ_equipo_horometroActual], j2.[id_catalogo.equipo] as [equ_equipo_id_catalogo.equipo], j2.[ultimaLectura_fh] as [equ_equipo_ultimaLectura_fh], j2.[equipo] as [equipo_aux], j3.[estadoequipo] as [equ_estadoEquipo_estadoequipo], j3.[estadoequipo] as [estadoEquipo_aux], j4.[compromisos] as [ort_reporteTecnico_compromisos], j4.[numero] as [ort_reporteTecnico_numero], j4.[recomendaciones] as [ort_reporteTecnico_recomendaciones], j4.[reporteTecnico] as [ort_reporteTecnico_reporteTecnico], j4.[reporteTecnico_codigo] as [ort_reporteTecnico_reporteTecnico_codigo], j4.[trabajos] as [ort_reporteTecnico_trabajos], j4.[reporteTecnico] as [reporteTecnico_aux], j5.[codigorecursiva] as [ter_sucursal_codigorecursiva], j5.[contacto] as [ter_sucursal_contacto], j5.[Direccion] as [ter_sucursal_Direccion], j5.[Email] as [ter_sucursal_Email], j5.[Fax] as [ter_sucursal_Fax], j5.[id_estadoTercero] as [ter_sucursal_id_estadoTercero], j5.[id_tercero] as [ter_sucursal_id_tercero], j5.[id_usuario_asesor] as [ter_sucursal_id_usuario_asesor], j5.[id_usuario_tecnico] as [ter_sucursal_id_usuario_tecnico], j5.[id_zona] as [ter_sucursal_id_zona], j5.[paraAlquiler] as [ter_sucursal_paraAlquiler], j5.[paraSoporte] as [ter_sucursal_paraSoporte], j5.[paraVenta] as [ter_sucursal_paraVenta], j5.[sucursal] as [ter_sucursal_sucursal], j5.[sucursal_codigo] as [ter_sucursal_sucursal_codigo], j5.[telefono] as [ter_sucursal_telefono], j5.[sucursal] as [sucursal_aux], j6.[tercero] as [ter_tercero_tercero], j6.[tercero_codigo] as [ter_tercero_tercero_codigo], j6.[tercero_nombreCorto] as [ter_tercero_tercero_nombreCorto], j6.[tercero] as [tercero_aux], j7.[evento] as [dis_evento_evento], j7.[id_falla] as [dis_evento_id_falla], j7.[evento] as [evento_aux], j8.[equipo] as [equ_equipo_padre_equipo], j8.[equipo_codigo] as [equ_equipo_padre_equipo_codigo], j8.[equipo] as [equipo_padre_aux], j9p.[documento_numero] as [doc_documento_alquiler_documento_numero], j9p.[prefijo] as [doc_documento_alquiler_prefijo], j9.[documento.alquiler] as [doc_documento_alquiler_documento.alquiler], j9.[documento.alquiler] as [documento.alquiler_aux]
  from [equ_trazabilidad] t
  left join [doc_documento] j1 on j1.id = t.[id_documento]
  left join [equ_equipo] j2 on j2.id = t.[id_equipo]
  left join [equ_estadoEquipo] j3 on j3.id = t.[id_estadoEquipo]
  left join [ort_reporteTecnico] j4 on j4.id = t.[id_reporteTecnico]
  left join [ter_sucursal] j5 on j5.id = t.[id_sucursal]
  left join [ter_tercero] j6 on j6.id = t.[id_tercero]
  left join [dis_evento] j7 on j7.id = t.[id_evento]
  left join [equ_equipo] j8 on j8.id = t.[id_equipo_padre]
  left join [doc_documento.alquiler] j9 on j9.id = t.[id_documento.alquiler]
  left join [doc_documento] j9p on j9p.id = j9.id;
create view view_gas_detalleGasto as
  select t.*, j1.[catalogo] as [cat_catalogo_catalogo], j1.[codigoInventario] as [cat_catalogo_codigoInventario], j1.[precioVenta] as [cat_catalogo_precioVenta], j1.[id_subtipocatalogo] as [cat_catalogo_id_subtipocatalogo], j1.[catalogo_codigo] as [cat_catalogo_catalogo_codigo], j1.[catalogo] as [catalogo_aux], j2.[concepto] as [gas_gasto_concepto], j2.[fecha_ff] as [gas_gasto_fecha_ff], j2.[gasto] as [gas_gasto_gasto], j2.[gasto_codigo] as [gas_gasto_gasto_codigo], j2.[valor] as [gas_gasto_valor], j2.[gasto] as [gasto_aux]
  from [gas_detalleGasto] t
  left join [cat_catalogo] j1 on j1.id = t.[id_catalogo]
  left join [gas_gasto] j2 on j2.id = t.[id_gasto];
create view view_gas_documento_ot_detalleGasto as
  select t.*, j1.[detalleGasto] as [gas_detalleGasto_detalleGasto], j1.[fecha_ff] as [gas_detalleGasto_fecha_ff], j1.[id_gasto] as [gas_detalleGasto_id_gasto], j1.[detalleGasto] as [detalleGasto_aux], j2p.[contacto] as [doc_documento_ot_contacto], j2p.[documento_numero] as [doc_documento_ot_documento_numero], j2p.[fecha_fh] as [doc_documento_ot_fecha_fh], j2p.[fechaCierre_ff] as [doc_documento_ot_fechaCierre_ff], j2p.[fechaLimite_fh] as [doc_documento_ot_fechaLimite_fh], j2p.[fechaSugerida_fh] as [doc_documento_ot_fechaSugerida_fh], j2p.[id_departamentoSolicitud] as [doc_documento_ot_id_departamentoSolicitud], j2p.[id_documento] as [doc_documento_ot_id_documento], j2.[id_equipo] as [doc_documento_ot_id_equipo], j2p.[id_estadoTipoDocumento] as [doc_documento_ot_id_estadoTipoDocumento], j2p.[id_prioridadDocumento] as [doc_documento_ot_id_prioridadDocumento], j2p.[id_subtipoDocumento] as [doc_documento_ot_id_subtipoDocumento], j2p.[id_tercero_cliente] as [doc_documento_ot_id_tercero_cliente], j2p.[id_tercero_proveedor] as [doc_documento_ot_id_tercero_proveedor], j2p.[id_zona] as [doc_documento_ot_id_zona], j2p.[motivoServicio] as [doc_documento_ot_motivoServicio], j2p.[prefijo] as [doc_documento_ot_prefijo], j2p.[telefono] as [doc_documento_ot_telefono], j2.[direccionUbicacion] as [doc_documento_ot_direccionUbicacion], j2.[documento.ot] as [doc_documento_ot_documento.ot], j2.[documento_codigo] as [doc_documento_ot_documento_codigo], j2.[enTaller] as [doc_documento_ot_enTaller], j2.[id_tipoServicio] as [doc_documento_ot_id_tipoServicio], j2.[trabajos] as [doc_documento_ot_trabajos], j2.[documento.ot] as [documento.ot_aux], j3.[cantidadEjecutado] as [doc_itemDocumento_cantidadEjecutado], j3.[cantidadPlaneado] as [doc_itemDocumento_cantidadPlaneado], j3.[detalle] as [doc_itemDocumento_detalle], j3.[id_catalogo] as [doc_itemDocumento_id_catalogo], j3.[itemDocumento] as [doc_itemDocumento_itemDocumento], j3.[porcdto] as [doc_itemDocumento_porcdto], j3.[porciva] as [doc_itemDocumento_porciva], j3.[valorUnitarioPlaneado] as [doc_itemDocumento_valorUnitarioPlaneado], j3.[totalPlaneado] as [doc_itemDocumento_totalPlaneado], j3.[totalEjecutado] as [doc_itemDocumento_totalEjecutado], j3.[costoPlaneado] as [doc_itemDocumento_costoPlaneado], j3.[costoEjecutado] as [doc_itemDocumento_costoEjecutado], j3.[IVAplaneado] as [doc_itemDocumento_IVAplaneado], j3.[SUBTOTALplaneado] as [doc_itemDocumento_SUBTOTALplaneado], j3.[subtotalEjecutado] as [doc_itemDocumento_subtotalEjecutado], j3.[ivaEjecutado] as [doc_itemDocumento_ivaEjecutado], j3.[cantAuxiliar] as [doc_itemDocumento_cantAuxiliar], j3.[itemDocumento] as [itemDocumento_aux], j2.[id_equipo] as [doc_documento.ot_id_equipo], j4.[estadoTipoDocumento_codigo] as [doc_documento_ot_doc_estadoTipoDocumento__doTipoDocumento_codigo], j5.[subtipoDocumento] as [doc_documento_ot_doc_subtipodocumento_subtipodocumento], j5.[prefijo] as [doc_documento_ot_doc_subtipodocumento_prefijo], j6.[tercero] as [doc_documento_ot_ter_tercero_cliente_tercero], j4.[estadoTipoDocumento] as [doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento], j4.[editaDocumento] as [doc_documento_ot_doc_estadoTipoDocumento_editaDocumento]
  from [gas_documento.ot_detalleGasto] t
  left join [gas_detalleGasto] j1 on j1.id = t.[id_detalleGasto]
  left join [doc_documento.ot] j2 on j2.id = t.[id_documento.ot]
  left join [doc_documento] j2p on j2p.id = j2.id
  left join [doc_itemDocumento] j3 on j3.id = t.[id_itemDocumento]
  left join [doc_estadoTipoDocumento] j4 on j4.id = j2p.[id_estadoTipoDocumento]
  left join [doc_subtipoDocumento] j5 on j5.id = j2p.[id_subtipoDocumento]
  left join [ter_tercero] j6 on j6.id = j2p.[id_tercero_cliente];
create view view_gas_gasto as
  select t.*, j1.[color] as [doc_estadoTipoDocumento_color], j1.[descripcion] as [doc_estadoTipoDocumento_descripcion], j1.[estadoTipoDocumento] as [doc_estadoTipoDocumento_estadoTipoDocumento], j1.[estadoTipoDocumento_codigo] as [doc_estadoTipoDocumento_estadoTipoDocumento_codigo], j1.[id_tipoDocumento] as [doc_estadoTipoDocumento_id_tipoDocumento], j1.[observacionesObligatorio] as [doc_estadoTipoDocumento_observacionesObligatorio], j1.[estadoTipoDocumento] as [estadoTipoDocumento_aux], j2.[nombre] as [seg_usuario_solicitante_nombre], j2.[usuario_codigo] as [seg_usuario_solicitante_usuario_codigo], j2.[nombre] as [usuario_solicitante_aux]
  from [gas_gasto] t
  left join [doc_estadoTipoDocumento] j1 on j1.id = t.[id_estadoTipoDocumento]
  left join [seg_usuario] j2 on j2.id = t.[id_usuario_solicitante];
create view view_gen_archivo as
  select t.*
  from [gen_archivo] t;
create view view_gen_bodega as
  select t.*
  from [gen_bodega] t;
create view view_gen_bodega_usuario as
  select t.*, j1.[bodega] as [gen_bodega_bodega], j1.[bodega_codigo] as [gen_bodega_bodega_codigo], j1.[bodega] as [bodega_aux], j2.[usuario] as [seg_usuario_usuario], j2.[clave] as [seg_usuario_clave], j2.[nombre] as [seg_usuario_nombre], j2.[email] as [seg_usuario_email], j2.[id_perfil] as [seg_usuario_id_perfil], j2.[costoHora] as [seg_usuario_costoHora], j2.[direccion] as [seg_usuario_direccion], j2.[habilitado] as [seg_usuario_habilitado], j2.[id_cargo] as [seg_usuario_id_cargo], j2.[id_grupo] as [seg_usuario_id_grupo], j2.[id_zona] as [seg_usuario_id_zona], j2.[identificacion] as [seg_usuario_identificacion], j2.[profesion] as [seg_usuario_profesion], j2.[sexo] as [seg_usuario_sexo], j2.[telefono] as [seg_usuario_telefono], j2.[usuario_codigo] as [seg_usuario_usuario_codigo], j2.[nombre] as [usuario_aux]
  from [gen_bodega_usuario] t
  left join [gen_bodega] j1 on j1.id = t.[id_bodega]
  left join [seg_usuario] j2 on j2.id = t.[id_usuario];
create view view_gen_config as
  select t.*
  from [gen_config] t;
create view view_gen_configuracionServicio as
  select t.*, j1.[catalogo] as [cat_catalogo_catalogo], j1.[codigoInventario] as [cat_catalogo_codigoInventario], j1.[precioVenta] as [cat_catalogo_precioVenta], j1.[id_subtipocatalogo] as [cat_catalogo_id_subtipocatalogo], j1.[catalogo_codigo] as [cat_catalogo_catalogo_codigo], j1.[catalogo] as [catalogo_aux], j2.[tercero] as [ter_tercero_tercero], j2.[tercero_codigo] as [ter_tercero_tercero_codigo], j2.[tercero_nombreCorto] as [ter_tercero_tercero_nombreCorto], j2.[tercero] as [tercero_aux], j3.[tipoServicio] as [gen_tipoServicio_tipoServicio], j3.[tipoServicio] as [tipoServicio_aux]
  from [gen_configuracionServicio] t
  left join [cat_catalogo] j1 on j1.id = t.[id_catalogo]
  left join [ter_tercero] j2 on j2.id = t.[id_tercero]
  left join [gen_tipoServicio] j3 on j3.id = t.[id_tipoServicio];
create view view_gen_diaFestivo as
  select t.*
  from [gen_diaFestivo] t;
create view view_gen_empresa as
  select t.*, j1.[empresa] as [gen_empresa_empresa], j1.[empresa] as [empresa_aux]
  from [gen_empresa] t
  left join [gen_empresa] j1 on j1.id = t.[id_empresa];
create view view_gen_envioCorreo as
  select t.*, j1.[color] as [doc_estadoTipoDocumento_color], j1.[descripcion] as [doc_estadoTipoDocumento_descripcion], j1.[estadoTipoDocumento] as [doc_estadoTipoDocumento_estadoTipoDocumento], j1.[estadoTipoDocumento_codigo] as [doc_estadoTipoDocumento_estadoTipoDocumento_codigo], j1.[id_tipoDocumento] as [doc_estadoTipoDocumento_id_tipoDocumento], j1.[observacionesObligatorio] as [doc_estadoTipoDocumento_observacionesObligatorio], j1.[estadoTipoDocumento] as [estadoTipoDocumento_aux], j2.[bloquearDespacho] as [doc_subtipoDocumento_bloquearDespacho], j2.[cantidadAuxiliar] as [doc_subtipoDocumento_cantidadAuxiliar], j2.[cargarSolicitante] as [doc_subtipoDocumento_cargarSolicitante], j2.[cerrarSol] as [doc_subtipoDocumento_cerrarSol], j2.[consecutivo] as [doc_subtipoDocumento_consecutivo], j2.[id_tipoDocumento] as [doc_subtipoDocumento_id_tipoDocumento], j2.[prefijo] as [doc_subtipoDocumento_prefijo], j2.[programarPlaneadas] as [doc_subtipoDocumento_programarPlaneadas], j2.[subtipoDocumento] as [doc_subtipoDocumento_subtipoDocumento], j2.[subtipoDocumento_codigo] as [doc_subtipoDocumento_subtipoDocumento_codigo], j2.[tipoCobro] as [doc_subtipoDocumento_tipoCobro], j2.[valUrgente] as [doc_subtipoDocumento_valUrgente], j2.[verCentroCosto] as [doc_subtipoDocumento_verCentroCosto], j2.[verIncoterm] as [doc_subtipoDocumento_verIncoterm], j2.[subtipoDocumento] as [subtipodocumento_aux], j3.[esFormato] as [rep_reporte_esFormato], j3.[reporte] as [rep_reporte_reporte], j3.[reporte_codigo] as [rep_reporte_reporte_codigo], j3.[tieneGraficos] as [rep_reporte_tieneGraficos], j3.[basica] as [rep_reporte_basica], j3.[orden] as [rep_reporte_orden], j3.[reporte] as [reporte_aux]
  from [gen_envioCorreo] t
  left join [doc_estadoTipoDocumento] j1 on j1.id = t.[id_estadoTipoDocumento]
  left join [doc_subtipoDocumento] j2 on j2.id = t.[id_subtipodocumento]
  left join [rep_reporte] j3 on j3.id = t.[id_reporte];
create view view_gen_familia as
  select t.*, j1.[familia] as [gen_familia_familia], j1.[familia_codigo] as [gen_familia_familia_codigo], j1.[padre_familia_codigo] as [gen_familia_padre_familia_codigo], j1.[familia] as [familia_aux]
  from [gen_familia] t
  left join [gen_familia] j1 on j1.id = t.[id_familia];
create view view_gen_firma as
  select t.*
  from [gen_firma] t;
create view view_gen_impuesto as
  select t.*
  from [gen_impuesto] t;
create view view_gen_localizacion as
  select t.*, j1.[costo] as [cat_catalogo_bodega_costo]
  from [gen_localizacion] t
  left join [cat_catalogo_bodega] j1 on j1.id = t.[id_catalogo_bodega];
create view view_gen_moneda as
  select t.*
  from [gen_moneda] t;
create view view_gen_tipoServicio as
  select t.*
  from [gen_tipoServicio] t;
create view view_gen_unidad as
  select t.*
  from [gen_unidad] t;
create view view_gen_zona as
  select t.*, j1.[zona] as [gen_zona_zona], j1.[zona_codigo] as [gen_zona_zona_codigo], j1.[zona] as [zona_aux]
  from [gen_zona] t
  left join [gen_zona] j1 on j1.id = t.[id_zona];
create view view_geo_ubicacion as
  select t.*
  from [geo_ubicacion] t;
create view view_gui_ayuda as
  select t.*
  from [gui_ayuda] t;
create view view_gui_bloqueHome as
  select t.*
  from [gui_bloqueHome] t;
create view view_gui_detalleBloqueHome as
  select t.*, j1.[filtro] as [gui_bloqueHome_filtro], j1.[nombreControl] as [gui_bloqueHome_nombreControl], j1.[colorModulo] as [gui_bloqueHome_colorModulo], j1.[bloquehome] as [gui_bloqueHome_bloquehome], j1.[urlBusqueda] as [gui_bloqueHome_urlBusqueda], j1.[urlNuevo] as [gui_bloqueHome_urlNuevo], j1.[esGenerico] as [gui_bloqueHome_esGenerico], j1.[orden] as [gui_bloqueHome_orden], j1.[bloquehome] as [bloqueHome_aux]
  from [gui_detalleBloqueHome] t
  left join [gui_bloqueHome] j1 on j1.id = t.[id_bloqueHome];
create view view_gui_funcionalidad as
  select t.*, j1.[nombre] as [gui_funcionalidad_nombre], j1.[nombreControl] as [gui_funcionalidad_nombreControl], j1.[url] as [gui_funcionalidad_url], j1.[id_tipoFuncionalidad] as [gui_funcionalidad_id_tipoFuncionalidad], j1.[orden] as [gui_funcionalidad_orden], j1.[funcionalidad] as [gui_funcionalidad_funcionalidad], j1.[funcionalidad] as [funcionalidad_aux]
  from [gui_funcionalidad] t
  left join [gui_funcionalidad] j1 on j1.id = t.[id_funcionalidad];
create view view_gui_textoDefecto as
  select t.*
  from [gui_textoDefecto] t;
create view view_lic_catalogo_parametro as
  select t.*, j1.[catalogo] as [cat_catalogo_catalogo], j1.[codigoInventario] as [cat_catalogo_codigoInventario], j1.[precioVenta] as [cat_catalogo_precioVenta], j1.[id_subtipocatalogo] as [cat_catalogo_id_subtipocatalogo], j1.[catalogo_codigo] as [cat_catalogo_catalogo_codigo], j1.[catalogo] as [catalogo_aux], j2.[parametro] as [lic_parametro_parametro], j2.[parametro_codigo] as [lic_parametro_parametro_codigo], j2.[parametro] as [parametro_aux]
  from [lic_catalogo_parametro] t
  left join [cat_catalogo] j1 on j1.id = t.[id_catalogo]
  left join [lic_parametro] j2 on j2.id = t.[id_parametro];
create view view_lic_licencia as
  select t.*, j1.[catalogo] as [cat_catalogo_catalogo], j1.[codigoInventario] as [cat_catalogo_codigoInventario], j1.[precioVenta] as [cat_catalogo_precioVenta], j1.[id_subtipocatalogo] as [cat_catalogo_id_subtipocatalogo], j1.[catalogo_codigo] as [cat_catalogo_catalogo_codigo], j1.[catalogo] as [catalogo_aux]
  from [lic_licencia] t
  left join [cat_catalogo] j1 on j1.id = t.[id_catalogo];
create view view_lic_licencia_parametro as
  select t.*, j1.[clave] as [lic_licencia_clave], j1.[serial] as [lic_licencia_serial], j2.[parametro] as [lic_parametro_parametro], j2.[parametro_codigo] as [lic_parametro_parametro_codigo], j2.[parametro] as [parametro_aux]
  from [lic_licencia_parametro] t
  left join [lic_licencia] j1 on j1.id = t.[id_licencia]
  left join [lic_parametro] j2 on j2.id = t.[id_parametro];
create view view_lic_parametro as
  select t.*
  from [lic_parametro] t;
create view view_ort_departamentoSolicitud as
  select t.*
  from [ort_departamentoSolicitud] t;
create view view_ort_motivoCancelacion as
  select t.*
  from [ort_motivoCancelacion] t;
create view view_ort_programacion as
  select t.*, j1p.[contacto] as [doc_documento_ot_contacto], j1p.[documento_numero] as [doc_documento_ot_documento_numero], j1p.[fecha_fh] as [doc_documento_ot_fecha_fh], j1p.[fechaCierre_ff] as [doc_documento_ot_fechaCierre_ff], j1p.[fechaLimite_fh] as [doc_documento_ot_fechaLimite_fh], j1p.[fechaSugerida_fh] as [doc_documento_ot_fechaSugerida_fh], j1p.[id_departamentoSolicitud] as [doc_documento_ot_id_departamentoSolicitud], j1p.[id_documento] as [doc_documento_ot_id_documento], coalesce(j1.[id_equipo], 0) as [doc_documento_ot_id_equipo], j1p.[id_estadoTipoDocumento] as [doc_documento_ot_id_estadoTipoDocumento], j1p.[id_prioridadDocumento] as [doc_documento_ot_id_prioridadDocumento], j1p.[id_subtipoDocumento] as [doc_documento_ot_id_subtipoDocumento], coalesce(j1p.[id_tercero_cliente], 0) as [doc_documento_ot_id_tercero_cliente], j1p.[id_tercero_proveedor] as [doc_documento_ot_id_tercero_proveedor], j1p.[id_zona] as [doc_documento_ot_id_zona], j1p.[motivoServicio] as [doc_documento_ot_motivoServicio], j1p.[prefijo] as [doc_documento_ot_prefijo], j1p.[telefono] as [doc_documento_ot_telefono], j1.[direccionUbicacion] as [doc_documento_ot_direccionUbicacion], j1.[documento.ot] as [doc_documento_ot_documento.ot], j1.[documento_codigo] as [doc_documento_ot_documento_codigo], j1.[enTaller] as [doc_documento_ot_enTaller], j1.[id_tipoServicio] as [doc_documento_ot_id_tipoServicio], j1.[trabajos] as [doc_documento_ot_trabajos], j1.[documento.ot] as [documento.ot_aux], j2.[comentario] as [ort_programacion_comentario], j2.[duracion] as [ort_programacion_duracion], j2.[programacion] as [ort_programacion_programacion], j2.[programacion] as [programacion_aux], j3.[compromisos] as [ort_reporteTecnico_compromisos], j3.[numero] as [ort_reporteTecnico_numero], j3.[recomendaciones] as [ort_reporteTecnico_recomendaciones], j3.[reporteTecnico] as [ort_reporteTecnico_reporteTecnico], j3.[reporteTecnico_codigo] as [ort_reporteTecnico_reporteTecnico_codigo], j3.[trabajos] as [ort_reporteTecnico_trabajos], j3.[reporteTecnico] as [reporteTecnico_aux], j4.[usuario] as [seg_usuario_usuario], j4.[clave] as [seg_usuario_clave], j4.[nombre] as [seg_usuario_nombre], j4.[email] as [seg_usuario_email], j4.[id_perfil] as [seg_usuario_id_perfil], j4.[costoHora] as [seg_usuario_costoHora], j4.[direccion] as [seg_usuario_direccion], j4.[habilitado] as [seg_usuario_habilitado], j4.[id_cargo] as [seg_usuario_id_cargo], j4.[id_grupo] as [seg_usuario_id_grupo], j4.[id_zona] as [seg_usuario_id_zona], j4.[identificacion] as [seg_usuario_identificacion], j4.[profesion] as [seg_usuario_profesion], j4.[sexo] as [seg_usuario_sexo], j4.[telefono] as [seg_usuario_telefono], j4.[usuario_codigo] as [seg_usuario_usuario_codigo], j4.[nombre] as [usuario_aux], j5p.[catalogo] as [cat_catalogo_actividad_catalogo], j5p.[codigoInventario] as [cat_catalogo_actividad_codigoInventario], j5p.[catalogo_codigo] as [cat_catalogo_actividad_catalogo_codigo], j5p.[catalogo] as [catalogo.actividad_aux], coalesce(j1.[id_equipo], 0) as [doc_documento.ot_id_equipo], j6.[estadoTipoDocumento_codigo] as [doc_documento_ot_doc_estadoTipoDocumento__doTipoDocumento_codigo], j5p.[catalogo] as [cat_catalogo.actividad_catalogo.actividad], j5.[duracionEstimada] as [cat_catalogo.actividad_duracionestimada], j7.[subtipoDocumento] as [doc_documento_ot_doc_subtipodocumento_subtipodocumento], j7.[prefijo] as [doc_documento_ot_doc_subtipodocumento_prefijo], j8.[tercero] as [doc_documento_ot_ter_tercero_cliente_tercero], j6.[estadoTipoDocumento] as [doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento], j6.[editaDocumento] as [doc_documento_ot_doc_estadoTipoDocumento_editaDocumento]
  from [ort_programacion] t
  left join [doc_documento.ot] j1 on j1.id = t.[id_documento.ot]
  left join [doc_documento] j1p on j1p.id = j1.id
  left join [ort_programacion] j2 on j2.id = t.[id_programacion]
  left join [ort_reporteTecnico] j3 on j3.id = t.[id_reporteTecnico]
  left join [seg_usuario] j4 on j4.id = t.[id_usuario]
  left join [cat_catalogo.actividad] j5 on j5.id = t.[id_catalogo.actividad]
  left join [cat_catalogo] j5p on j5p.id = j5.id
  left join [doc_estadoTipoDocumento] j6 on j6.id = j1p.[id_estadoTipoDocumento]
  left join [doc_subtipoDocumento] j7 on j7.id = j1p.[id_subtipoDocumento]
  left join [ter_tercero] j8 on j8.id = j1p.[id_tercero_cliente];
create view view_ort_reporteTecnico as
  select t.*, j1.[concepto] as [gas_gasto_concepto], j1.[fecha_ff] as [gas_gasto_fecha_ff], j1.[gasto] as [gas_gasto_gasto], j1.[gasto_codigo] as [gas_gasto_gasto_codigo], j1.[valor] as [gas_gasto_valor], j1.[gasto] as [gasto_aux], j2p.[contacto] as [doc_documento_ot_contacto], j2p.[documento_numero] as [doc_documento_ot_documento_numero], j2p.[fecha_fh] as [doc_documento_ot_fecha_fh], j2p.[fechaCierre_ff] as [doc_documento_ot_fechaCierre_ff], j2p.[fechaLimite_fh] as [doc_documento_ot_fechaLimite_fh], j2p.[fechaSugerida_fh] as [doc_documento_ot_fechaSugerida_fh], j2p.[id_departamentoSolicitud] as [doc_documento_ot_id_departamentoSolicitud], j2p.[id_documento] as [doc_documento_ot_id_documento], j2.[id_equipo] as [doc_documento_ot_id_equipo], j2p.[id_estadoTipoDocumento] as [doc_documento_ot_id_estadoTipoDocumento], j2p.[id_prioridadDocumento] as [doc_documento_ot_id_prioridadDocumento], j2p.[id_subtipoDocumento] as [doc_documento_ot_id_subtipoDocumento], j2p.[id_tercero_cliente] as [doc_documento_ot_id_tercero_cliente], j2p.[id_tercero_proveedor] as [doc_documento_ot_id_tercero_proveedor], j2p.[id_zona] as [doc_documento_ot_id_zona], j2p.[motivoServicio] as [doc_documento_ot_motivoServicio], j2p.[prefijo] as [doc_documento_ot_prefijo], j2p.[telefono] as [doc_documento_ot_telefono], j2.[direccionUbicacion] as [doc_documento_ot_direccionUbicacion], j2.[documento.ot] as [doc_documento_ot_documento.ot], j2.[documento_codigo] as [doc_documento_ot_documento_codigo], j2.[enTaller] as [doc_documento_ot_enTaller], j2.[id_tipoServicio] as [doc_documento_ot_id_tipoServicio], j2.[trabajos] as [doc_documento_ot_trabajos], j2.[documento.ot] as [documento.ot_aux], j2.[id_equipo] as [doc_documento.ot_id_equipo], j3.[estadoTipoDocumento_codigo] as [doc_documento_ot_doc_estadoTipoDocumento__doTipoDocumento_codigo], j4.[subtipoDocumento] as [doc_documento_ot_doc_subtipodocumento_subtipodocumento], j4.[prefijo] as [doc_documento_ot_doc_subtipodocumento_prefijo], j5.[tercero] as [doc_documento_ot_ter_tercero_cliente_tercero], j3.[estadoTipoDocumento] as [doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento], j3.[editaDocumento] as [doc_documento_ot_doc_estadoTipoDocumento_editaDocumento]
  from [ort_reporteTecnico] t
  left join [gas_gasto] j1 on j1.id = t.[id_gasto]
  left join [doc_documento.ot] j2 on j2.id = t.[id_documento.ot]
  left join [doc_documento] j2p on j2p.id = j2.id
  left join [doc_estadoTipoDocumento] j3 on j3.id = j2p.[id_estadoTipoDocumento]
  left join [doc_subtipoDocumento] j4 on j4.id = j2p.[id_subtipoDocumento]
  left join [ter_tercero] j5 on j5.id = j2p.[id_tercero_cliente];
create view view_ort_reporteTecnico_ot as
  select t.*, j1p.[contacto] as [doc_documento_ot_contacto], j1p.[documento_numero] as [doc_documento_ot_documento_numero], j1p.[fecha_fh] as [doc_documento_ot_fecha_fh], j1p.[fechaCierre_ff] as [doc_documento_ot_fechaCierre_ff], j1p.[fechaLimite_fh] as [doc_documento_ot_fechaLimite_fh], j1p.[fechaSugerida_fh] as [doc_documento_ot_fechaSugerida_fh], j1p.[id_departamentoSolicitud] as [doc_documento_ot_id_departamentoSolicitud], j1p.[id_documento] as [doc_documento_ot_id_documento], j1.[id_equipo] as [doc_documento_ot_id_equipo], j1p.[id_estadoTipoDocumento] as [doc_documento_ot_id_estadoTipoDocumento], j1p.[id_prioridadDocumento] as [doc_documento_ot_id_prioridadDocumento], j1p.[id_subtipoDocumento] as [doc_documento_ot_id_subtipoDocumento], j1p.[id_tercero_cliente] as [doc_documento_ot_id_tercero_cliente], j1p.[id_tercero_proveedor] as [doc_documento_ot_id_tercero_proveedor], j1p.[id_zona] as [doc_documento_ot_id_zona], j1p.[motivoServicio] as [doc_documento_ot_motivoServicio], j1p.[prefijo] as [doc_documento_ot_prefijo], j1p.[telefono] as [doc_documento_ot_telefono], j1.[direccionUbicacion] as [doc_documento_ot_direccionUbicacion], j1.[documento.ot] as [doc_documento_ot_documento.ot], j1.[documento_codigo] as [doc_documento_ot_documento_codigo], j1.[enTaller] as [doc_documento_ot_enTaller], j1.[id_tipoServicio] as [doc_documento_ot_id_tipoServicio], j1.[trabajos] as [doc_documento_ot_trabajos], j1.[documento.ot] as [documento.ot_aux], j2.[compromisos] as [ort_reporteTecnico_compromisos], j2.[numero] as [ort_reporteTecnico_numero], j2.[recomendaciones] as [ort_reporteTecnico_recomendaciones], j2.[reporteTecnico] as [ort_reporteTecnico_reporteTecnico], j2.[reporteTecnico_codigo] as [ort_reporteTecnico_reporteTecnico_codigo], j2.[trabajos] as [ort_reporteTecnico_trabajos], j2.[reporteTecnico] as [reporteTecnico_aux], j1.[id_equipo] as [doc_documento.ot_id_equipo], j3.[estadoTipoDocumento_codigo] as [doc_documento_ot_doc_estadoTipoDocumento__doTipoDocumento_codigo], j4.[subtipoDocumento] as [doc_documento_ot_doc_subtipodocumento_subtipodocumento], j4.[prefijo] as [doc_documento_ot_doc_subtipodocumento_prefijo], j5.[tercero] as [doc_documento_ot_ter_tercero_cliente_tercero], j3.[estadoTipoDocumento] as [doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento], j3.[editaDocumento] as [doc_documento_ot_doc_estadoTipoDocumento_editaDocumento]
  from [ort_reporteTecnico_ot] t
  left join [doc_documento.ot] j1 on j1.id = t.[id_documento.ot]
  left join [doc_documento] j1p on j1p.id = j1.id
  left join [ort_reporteTecnico] j2 on j2.id = t.[id_reporteTecnico]
  left join [doc_estadoTipoDocumento] j3 on j3.id = j1p.[id_estadoTipoDocumento]
  left join [doc_subtipoDocumento] j4 on j4.id = j1p.[id_subtipoDocumento]
  left join [ter_tercero] j5 on j5.id = j1p.[id_tercero_cliente];
create view view_rep_campoReporte as
  select t.*, j1.[esFormato] as [rep_reporte_esFormato], j1.[reporte] as [rep_reporte_reporte], j1.[reporte_codigo] as [rep_reporte_reporte_codigo], j1.[tieneGraficos] as [rep_reporte_tieneGraficos], j1.[basica] as [rep_reporte_basica], j1.[orden] as [rep_reporte_orden], j1.[reporte] as [reporte_aux]
  from [rep_campoReporte] t
  left join [rep_reporte] j1 on j1.id = t.[id_reporte];
create view view_rep_categoria as
  select t.*, j1.[categoria] as [rep_categoria_categoria], j1.[categoria] as [categoria_aux]
  from [rep_categoria] t
  left join [rep_categoria] j1 on j1.id = t.[id_categoria];
create view view_rep_indicador as
  select t.*, j1.[esFormato] as [rep_reporte_esFormato], j1.[reporte] as [rep_reporte_reporte], j1.[reporte_codigo] as [rep_reporte_reporte_codigo], j1.[tieneGraficos] as [rep_reporte_tieneGraficos], j1.[basica] as [rep_reporte_basica], j1.[orden] as [rep_reporte_orden], j1.[reporte] as [reporte_aux]
  from [rep_indicador] t
  left join [rep_reporte] j1 on j1.id = t.[id_reporte];
create view view_rep_opcionReporte as
  select t.*, j1.[esFormato] as [rep_reporte_esFormato], j1.[reporte] as [rep_reporte_reporte], j1.[reporte_codigo] as [rep_reporte_reporte_codigo], j1.[tieneGraficos] as [rep_reporte_tieneGraficos], j1.[basica] as [rep_reporte_basica], j1.[orden] as [rep_reporte_orden], j1.[reporte] as [reporte_aux]
  from [rep_opcionReporte] t
  left join [rep_reporte] j1 on j1.id = t.[id_reporte];
create view view_rep_origenDato as
  select t.*, j1.[esFormato] as [rep_reporte_esFormato], j1.[reporte] as [rep_reporte_reporte], j1.[reporte_codigo] as [rep_reporte_reporte_codigo], j1.[tieneGraficos] as [rep_reporte_tieneGraficos], j1.[basica] as [rep_reporte_basica], j1.[orden] as [rep_reporte_orden], j1.[reporte] as [reporte_aux]
  from [rep_origenDato] t
  left join [rep_reporte] j1 on j1.id = t.[id_reporte];
create view view_rep_reporte as
  select t.*
  from [rep_reporte] t;
create view view_rep_reporte_categoria as
  select t.*, j1.[categoria] as [rep_categoria_categoria], j1.[categoria] as [categoria_aux], j2.[esFormato] as [rep_reporte_esFormato], j2.[reporte] as [rep_reporte_reporte], j2.[reporte_codigo] as [rep_reporte_reporte_codigo], j2.[tieneGraficos] as [rep_reporte_tieneGraficos], j2.[basica] as [rep_reporte_basica], j2.[orden] as [rep_reporte_orden], j2.[reporte] as [reporte_aux]
  from [rep_reporte_categoria] t
  left join [rep_categoria] j1 on j1.id = t.[id_categoria]
  left join [rep_reporte] j2 on j2.id = t.[id_reporte];
create view view_seg_cargo as
  select t.*
  from [seg_cargo] t;
create view view_seg_cargo_envioCorreo as
  select t.*, j1.[envioCorreo] as [gen_envioCorreo_envioCorreo], j1.[envioCorreo_codigo] as [gen_envioCorreo_envioCorreo_codigo], j1.[envioCorreo] as [envioCorreo_aux], j2.[cargo] as [seg_cargo_cargo], j2.[esTecnico] as [seg_cargo_esTecnico], j2.[escoordinador] as [seg_cargo_escoordinador], j2.[cargo] as [cargo_aux]
  from [seg_cargo_envioCorreo] t
  left join [gen_envioCorreo] j1 on j1.id = t.[id_envioCorreo]
  left join [seg_cargo] j2 on j2.id = t.[id_cargo];
create view view_seg_grupo as
  select t.*
  from [seg_grupo] t;
create view view_seg_perfil as
  select t.*
  from [seg_perfil] t;
create view view_seg_perfil_bloqueHome as
  select t.*, j1.[perfil] as [seg_perfil_perfil], j1.[perfil] as [perfil_aux], j2.[filtro] as [gui_bloqueHome_filtro], j2.[nombreControl] as [gui_bloqueHome_nombreControl], j2.[colorModulo] as [gui_bloqueHome_colorModulo], j2.[bloquehome] as [gui_bloqueHome_bloquehome], j2.[urlBusqueda] as [gui_bloqueHome_urlBusqueda], j2.[urlNuevo] as [gui_bloqueHome_urlNuevo], j2.[esGenerico] as [gui_bloqueHome_esGenerico], j2.[orden] as [gui_bloqueHome_orden], j2.[bloquehome] as [bloqueHome_aux]
  from [seg_perfil_bloqueHome] t
  left join [seg_perfil] j1 on j1.id = t.[id_perfil]
  left join [gui_bloqueHome] j2 on j2.id = t.[id_bloqueHome];
create view view_seg_perfil_funcionalidad as
  select t.*, j1.[perfil] as [seg_perfil_perfil], j1.[perfil] as [perfil_aux], j2.[nombre] as [gui_funcionalidad_nombre], j2.[nombreControl] as [gui_funcionalidad_nombreControl], j2.[url] as [gui_funcionalidad_url], j2.[id_tipoFuncionalidad] as [gui_funcionalidad_id_tipoFuncionalidad], j2.[orden] as [gui_funcionalidad_orden], j2.[funcionalidad] as [gui_funcionalidad_funcionalidad], j2.[funcionalidad] as [funcionalidad_aux]
  from [seg_perfil_funcionalidad] t
  left join [seg_perfil] j1 on j1.id = t.[id_perfil]
  left join [gui_funcionalidad] j2 on j2.id = t.[id_funcionalidad];
create view view_seg_perfil_subtipoDocumento as
  select t.*, j1.[perfil] as [seg_perfil_perfil], j1.[perfil] as [perfil_aux], j2.[bloquearDespacho] as [doc_subtipoDocumento_bloquearDespacho], j2.[cantidadAuxiliar] as [doc_subtipoDocumento_cantidadAuxiliar], j2.[cargarSolicitante] as [doc_subtipoDocumento_cargarSolicitante], j2.[cerrarSol] as [doc_subtipoDocumento_cerrarSol], j2.[consecutivo] as [doc_subtipoDocumento_consecutivo], j2.[id_tipoDocumento] as [doc_subtipoDocumento_id_tipoDocumento], j2.[prefijo] as [doc_subtipoDocumento_prefijo], j2.[programarPlaneadas] as [doc_subtipoDocumento_programarPlaneadas], j2.[subtipoDocumento] as [doc_subtipoDocumento_subtipoDocumento], j2.[subtipoDocumento_codigo] as [doc_subtipoDocumento_subtipoDocumento_codigo], j2.[tipoCobro] as [doc_subtipoDocumento_tipoCobro], j2.[valUrgente] as [doc_subtipoDocumento_valUrgente], j2.[verCentroCosto] as [doc_subtipoDocumento_verCentroCosto], j2.[verIncoterm] as [doc_subtipoDocumento_verIncoterm], j2.[subtipoDocumento] as [subtipoDocumento_aux]
  from [seg_perfil_subtipoDocumento] t
  left join [seg_perfil] j1 on j1.id = t.[id_perfil]
  left join [doc_subtipoDocumento] j2 on j2.id = t.[id_subtipoDocumento];
create view view_seg_preferencia as
  select t.*
  from [seg_preferencia] t;
create view view_seg_sesion as
  select t.*, (select u.usuario from seg_usuario u where u.id = t.id_usuario_creo) as [seg_usuario_usuario]
  from [seg_sesion] t;
create view view_seg_usuario as
  select t.*, j1.[perfil] as [seg_perfil_perfil], j1.[perfil] as [perfil_aux], j2.[cargo] as [seg_cargo_cargo], j2.[esTecnico] as [seg_cargo_esTecnico], j2.[escoordinador] as [seg_cargo_escoordinador], j2.[cargo] as [cargo_aux], j3.[grupo] as [seg_grupo_grupo], j3.[grupo] as [grupo_aux], j4.[usuario] as [seg_usuario_usuario], j4.[clave] as [seg_usuario_clave], j4.[nombre] as [seg_usuario_nombre], j4.[email] as [seg_usuario_email], j4.[id_perfil] as [seg_usuario_id_perfil], j4.[costoHora] as [seg_usuario_costoHora], j4.[direccion] as [seg_usuario_direccion], j4.[habilitado] as [seg_usuario_habilitado], j4.[id_cargo] as [seg_usuario_id_cargo], j4.[id_grupo] as [seg_usuario_id_grupo], j4.[id_zona] as [seg_usuario_id_zona], j4.[identificacion] as [seg_usuario_identificacion], j4.[profesion] as [seg_usuario_profesion], j4.[sexo] as [seg_usuario_sexo], j4.[telefono] as [seg_usuario_telefono], j4.[usuario_codigo] as [seg_usuario_usuario_codigo], j4.[nombre] as [usuario_aux], j5.[zona] as [gen_zona_zona], j5.[zona_codigo] as [gen_zona_zona_codigo], j5.[zona] as [zona_aux]
  from [seg_usuario] t
  left join [seg_perfil] j1 on j1.id = t.[id_perfil]
  left join [seg_cargo] j2 on j2.id = t.[id_cargo]
  left join [seg_grupo] j3 on j3.id = t.[id_grupo]
  left join [seg_usuario] j4 on j4.id = t.[id_usuario]
  left join [gen_zona] j5 on j5.id = t.[id_zona];
create view view_seg_usuario_catalogo_equipo as
  select t.*, j1.[usuario] as [seg_usuario_usuario], j1.[clave] as [seg_usuario_clave], j1.[nombre] as [seg_usuario_nombre], j1.[email] as [seg_usuario_email], j1.[id_perfil] as [seg_usuario_id_perfil], j1.[costoHora] as [seg_usuario_costoHora], j1.[direccion] as [seg_usuario_direccion], j1.[habilitado] as [seg_usuario_habilitado], j1.[id_cargo] as [seg_usuario_id_cargo], j1.[id_grupo] as [seg_usuario_id_grupo], j1.[id_zona] as [seg_usuario_id_zona], j1.[identificacion] as [seg_usuario_identificacion], j1.[profesion] as [seg_usuario_profesion], j1.[sexo] as [seg_usuario_sexo], j1.[telefono] as [seg_usuario_telefono], j1.[usuario_codigo] as [seg_usuario_usuario_codigo], j1.[nombre] as [usuario_aux], j2p.[catalogo] as [cat_catalogo_equipo_catalogo], j2p.[codigoInventario] as [cat_catalogo_equipo_codigoInventario], j2p.[id_subtipocatalogo] as [cat_catalogo_equipo_id_subtipocatalogo], j2p.[catalogo_codigo] as [cat_catalogo_equipo_catalogo_codigo], j2.[id_familia] as [cat_catalogo_equipo_id_familia], j2.[manejaHorometro] as [cat_catalogo_equipo_manejaHorometro], j2p.[catalogo] as [catalogo.equipo_aux], j3.[tipoServicio] as [gen_tipoServicio_tipoServicio], j3.[tipoServicio] as [tipoServicio_aux], j2p.[catalogo] as [cat_catalogo.equipo_catalogo.equipo], j2.[manejaHorometro] as [cat_catalogo.equipo_manejaHorometro], j2.[garantiaHoras] as [cat_catalogo.equipo_garantiahoras], j2.[garantiameses] as [cat_catalogo.equipo_garantiameses]
  from [seg_usuario_catalogo.equipo] t
  left join [seg_usuario] j1 on j1.id = t.[id_usuario]
  left join [cat_catalogo.equipo] j2 on j2.id = t.[id_catalogo.equipo]
  left join [cat_catalogo] j2p on j2p.id = j2.id
  left join [gen_tipoServicio] j3 on j3.id = t.[id_tipoServicio];
create view view_ter_contacto as
  select t.*, j1.[tercero] as [ter_tercero_tercero], j1.[tercero_codigo] as [ter_tercero_tercero_codigo], j1.[tercero_nombreCorto] as [ter_tercero_tercero_nombreCorto], j1.[tercero] as [tercero_aux], j2.[usuario] as [seg_usuario_usuario], j2.[clave] as [seg_usuario_clave], j2.[nombre] as [seg_usuario_nombre], j2.[email] as [seg_usuario_email], j2.[id_perfil] as [seg_usuario_id_perfil], j2.[costoHora] as [seg_usuario_costoHora], j2.[direccion] as [seg_usuario_direccion], j2.[habilitado] as [seg_usuario_habilitado], j2.[id_cargo] as [seg_usuario_id_cargo], j2.[id_grupo] as [seg_usuario_id_grupo], j2.[id_zona] as [seg_usuario_id_zona], j2.[identificacion] as [seg_usuario_identificacion], j2.[profesion] as [seg_usuario_profesion], j2.[sexo] as [seg_usuario_sexo], j2.[telefono] as [seg_usuario_telefono], j2.[usuario_codigo] as [seg_usuario_usuario_codigo], j2.[nombre] as [usuario_aux]
  from [ter_contacto] t
  left join [ter_tercero] j1 on j1.id = t.[id_tercero]
  left join [seg_usuario] j2 on j2.id = t.[id_usuario];
create view view_ter_contacto_sucursal as
  select t.*, j1.[contacto] as [ter_contacto_contacto], j1.[Email] as [ter_contacto_Email], j1.[id_usuario] as [ter_contacto_id_usuario], j1.[contacto] as [contacto_aux], j2.[codigorecursiva] as [ter_sucursal_codigorecursiva], j2.[contacto] as [ter_sucursal_contacto], j2.[Direccion] as [ter_sucursal_Direccion], j2.[Email] as [ter_sucursal_Email], j2.[Fax] as [ter_sucursal_Fax], j2.[id_estadoTercero] as [ter_sucursal_id_estadoTercero], j2.[id_tercero] as [ter_sucursal_id_tercero], j2.[id_usuario_asesor] as [ter_sucursal_id_usuario_asesor], j2.[id_usuario_tecnico] as [ter_sucursal_id_usuario_tecnico], j2.[id_zona] as [ter_sucursal_id_zona], j2.[paraAlquiler] as [ter_sucursal_paraAlquiler], j2.[paraSoporte] as [ter_sucursal_paraSoporte], j2.[paraVenta] as [ter_sucursal_paraVenta], j2.[sucursal] as [ter_sucursal_sucursal], j2.[sucursal_codigo] as [ter_sucursal_sucursal_codigo], j2.[telefono] as [ter_sucursal_telefono], j2.[sucursal] as [sucursal_aux]
  from [ter_contacto_sucursal] t
  left join [ter_contacto] j1 on j1.id = t.[id_contacto]
  left join [ter_sucursal] j2 on j2.id = t.[id_sucursal];
create view view_ter_estadoTercero as
  select t.*
  from [ter_estadoTercero] t;
create view view_ter_naturalezaTercero as
  select t.*
  from [ter_naturalezaTercero] t;
create view view_ter_sucursal as
  select t.*, j1.[estadoTercero] as [ter_estadoTercero_estadoTercero], j1.[estadoTercero] as [estadoTercero_aux], j2.[codigorecursiva] as [ter_sucursal_codigorecursiva], j2.[contacto] as [ter_sucursal_contacto], j2.[Direccion] as [ter_sucursal_Direccion], j2.[Email] as [ter_sucursal_Email], j2.[Fax] as [ter_sucursal_Fax], j2.[id_estadoTercero] as [ter_sucursal_id_estadoTercero], j2.[id_tercero] as [ter_sucursal_id_tercero], j2.[id_usuario_asesor] as [ter_sucursal_id_usuario_asesor], j2.[id_usuario_tecnico] as [ter_sucursal_id_usuario_tecnico], j2.[id_zona] as [ter_sucursal_id_zona], j2.[paraAlquiler] as [ter_sucursal_paraAlquiler], j2.[paraSoporte] as [ter_sucursal_paraSoporte], j2.[paraVenta] as [ter_sucursal_paraVenta], j2.[sucursal] as [ter_sucursal_sucursal], j2.[sucursal_codigo] as [ter_sucursal_sucursal_codigo], j2.[telefono] as [ter_sucursal_telefono], j2.[sucursal] as [sucursal_aux], j3.[tercero] as [ter_tercero_tercero], j3.[tercero_codigo] as [ter_tercero_tercero_codigo], j3.[tercero_nombreCorto] as [ter_tercero_tercero_nombreCorto], j3.[tercero] as [tercero_aux], j4.[nombre] as [seg_usuario_asesor_nombre], j4.[usuario_codigo] as [seg_usuario_asesor_usuario_codigo], j4.[nombre] as [usuario_asesor_aux], j5.[nombre] as [seg_usuario_tecnico_nombre], j5.[usuario_codigo] as [seg_usuario_tecnico_usuario_codigo], j5.[nombre] as [usuario_tecnico_aux], j6.[zona] as [gen_zona_zona], j6.[zona_codigo] as [gen_zona_zona_codigo], j6.[zona] as [zona_aux]
  from [ter_sucursal] t
  left join [ter_estadoTercero] j1 on j1.id = t.[id_estadoTercero]
  left join [ter_sucursal] j2 on j2.id = t.[id_sucursal]
  left join [ter_tercero] j3 on j3.id = t.[id_tercero]
  left join [seg_usuario] j4 on j4.id = t.[id_usuario_asesor]
  left join [seg_usuario] j5 on j5.id = t.[id_usuario_tecnico]
  left join [gen_zona] j6 on j6.id = t.[id_zona];
create view view_ter_sucursal_listaprecio as
  select t.*, j1.[codigorecursiva] as [ter_sucursal_codigorecursiva], j1.[contacto] as [ter_sucursal_contacto], j1.[Direccion] as [ter_sucursal_Direccion], j1.[Email] as [ter_sucursal_Email], j1.[Fax] as [ter_sucursal_Fax], j1.[id_estadoTercero] as [ter_sucursal_id_estadoTercero], j1.[id_tercero] as [ter_sucursal_id_tercero], j1.[id_usuario_asesor] as [ter_sucursal_id_usuario_asesor], j1.[id_usuario_tecnico] as [ter_sucursal_id_usuario_tecnico], j1.[id_zona] as [ter_sucursal_id_zona], j1.[paraAlquiler] as [ter_sucursal_paraAlquiler], j1.[paraSoporte] as [ter_sucursal_paraSoporte], j1.[paraVenta] as [ter_sucursal_paraVenta], j1.[sucursal] as [ter_sucursal_sucursal], j1.[sucursal_codigo] as [ter_sucursal_sucursal_codigo], j1.[telefono] as [ter_sucursal_telefono], j1.[sucursal] as [sucursal_aux]
  from [ter_sucursal_listaprecio] t
  left join [ter_sucursal] j1 on j1.id = t.[id_sucursal];
create view view_ter_tercero as
  select t.*, j1.[estadoTercero] as [ter_estadoTercero_estadoTercero], j1.[estadoTercero] as [estadoTercero_aux], j2.[naturalezaTercero] as [ter_naturalezaTercero_naturalezaTercero], j2.[naturalezaTercero] as [naturalezaTercero_aux], j3.[zona] as [gen_zona_zona], j3.[zona_codigo] as [gen_zona_zona_codigo], j3.[zona] as [zona_aux]
  from [ter_tercero] t
  left join [ter_estadoTercero] j1 on j1.id = t.[id_estadoTercero]
  left join [ter_naturalezaTercero] j2 on j2.id = t.[id_naturalezaTercero]
  left join [gen_zona] j3 on j3.id = t.[id_zona];
create view view_ter_tercero_listaprecio as
  select t.*, j1.[id_moneda] as [cat_listaPrecio_id_moneda], j1.[listaPrecio] as [cat_listaPrecio_listaPrecio], j1.[listaPrecio] as [listaprecio_aux], j2.[tercero] as [ter_tercero_tercero], j2.[tercero_codigo] as [ter_tercero_tercero_codigo], j2.[tercero_nombreCorto] as [ter_tercero_tercero_nombreCorto], j2.[tercero] as [tercero_aux]
  from [ter_tercero_listaprecio] t
  left join [cat_listaPrecio] j1 on j1.id = t.[id_listaprecio]
  left join [ter_tercero] j2 on j2.id = t.[id_tercero];
