-- Equipos y gastos: los tipos de gasto (gas_gasto.id_tipogasto: 1 anticipo de fondos, 2 reembolso), que el formulario
-- genérico del gasto ofrece en su lista, y el estado con que nace un gasto (NUE) cuando no se le da.
create table [gas_tipogasto] (
  [id] int auto_increment primary key,
  [tipogasto] varchar(200),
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
create view view_gas_tipogasto as
  select t.*
  from [gas_tipogasto] t;

create trigger gas_gasto_estadoInicial before insert on gas_gasto for each row
set new.id_estadoTipoDocumento = if(new.id_estadoTipoDocumento > 0, new.id_estadoTipoDocumento,
  coalesce((select min(e.id) from doc_estadoTipoDocumento e where e.active = 1 and e.id_tipoDocumento = 0 and e.estadoTipoDocumento_codigo = 'NUE'), 0));

-- Alquileres de equipos (forms/equ/equ_alquiler.aspx): el alquiler es el documento de alquiler, con su id; su fecha de
-- compromiso es la de fin. Sus pestañas leen los pagos por id_alquiler y los documentos por [id_documento.alquiler], que
-- es lo que escribe el cobro: id_alquiler es esa misma columna. Un alquiler nuevo se hace como documento (la vista no
-- acepta uno sin id). La lista lo muestra con el número, el nombre y el cliente de su documento.
alter table [equ_pagoAlquiler] drop [id_alquiler], add [id_alquiler] int as ([id_documento.alquiler]) virtual;
drop table [equ_alquiler];
create view [equ_alquiler] as
  select id, fechaFin_ff as fechaCompromiso_ff, eid, uid, id_usuario_creo, fecha_creo, id_usuario_modifico, fecha_modifico, active, fechaCreacion, fechaModificacion
  from [doc_documento.alquiler] where id > 0 with check option;
create or replace view view_equ_alquiler as
  select d.[documento_numero], d.[documento], d.[ter_tercero_cliente_tercero], t.*
  from [equ_alquiler] t left join view_doc_documento_alquiler d on d.id = t.id;
