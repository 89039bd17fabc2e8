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

create trigger gas_gasto_estadoInicial before insert on gas_gasto for each row
set new.id_estadoTipoDocumento = if(new.id_estadoTipoDocumento > 0, new.id_estadoTipoDocumento,
  coalesce((select min(e.id) from doc_estadoTipoDocumento e where e.active = 1 and e.id_tipoDocumento = 0 and e.estadoTipoDocumento_codigo = 'NUE'), 0));
