-- Catálogo: los tipos de tarifa que elige la pestaña de tarifas del elemento (cat_tarifaCatalogo.id_tipotarifa) y la
-- vista de cat_tarifaCatalogo con su nombre.
create table if not exists [alq_tipotarifa] (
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
create or replace view view_alq_tipotarifa as
  select t.*
  from [alq_tipotarifa] t;
create or replace view view_cat_tarifaCatalogo as
  select t.[id], t.[id_catalogo_elemento], t.[id_catalogo_tarifa], t.[id_tipotarifa], coalesce(j3.[tipotarifa], t.[alq_tipotarifa_tipotarifa]) as [alq_tipotarifa_tipotarifa],
    t.[eid], t.[uid], t.[id_usuario_creo], t.[fecha_creo], t.[id_usuario_modifico], t.[fecha_modifico], t.[active], t.[fechaCreacion], t.[fechaModificacion],
    j1.[catalogo] as [cat_catalogo_elemento_catalogo], j1.[catalogo_codigo] as [cat_catalogo_elemento_catalogo_codigo], j1.[catalogo] as [catalogo_elemento_aux], j2.[catalogo] as [cat_catalogo_tarifa_catalogo], j2.[codigoInventario] as [cat_catalogo_tarifa_codigoInventario], j2.[precioVenta] as [cat_catalogo_tarifa_precioVenta], j2.[catalogo_codigo] as [cat_catalogo_tarifa_catalogo_codigo], j2.[catalogo] as [catalogo_tarifa_aux], j3.[tipotarifa] as [tipotarifa_aux]
  from [cat_tarifaCatalogo] t
  left join [cat_catalogo] j1 on j1.id = t.[id_catalogo_elemento]
  left join [cat_catalogo] j2 on j2.id = t.[id_catalogo_tarifa]
  left join [alq_tipotarifa] j3 on j3.id = t.[id_tipotarifa];

-- Opciones dependientes de las opciones de un atributo (las importa la pestaña de opciones por formNuevo t=com): cada
-- opción con la opción de la que depende.
create table if not exists [equ_opcionAtributoDependiente] (
  [id] int auto_increment primary key,
  [id_opcionAtributo] int not null default 0,
  [id_opcionAtributo_padre] int not null default 0,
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
create or replace view view_equ_opcionAtributoDependiente as
  select t.*, j1.[opcionatributo] as [equ_opcionAtributo_opcionatributo], j2.[opcionatributo] as [equ_opcionAtributo_padre_opcionatributo]
  from [equ_opcionAtributoDependiente] t
  left join [equ_opcionAtributo] j1 on j1.id = t.[id_opcionAtributo]
  left join [equ_opcionAtributo] j2 on j2.id = t.[id_opcionAtributo_padre];
