-- Reportes: los tipos de campo de un reporte (rep_campoReporte.id_tipoCampoReporte, los que lee
-- el filtro: 1 texto, 2 número, 3 fecha, 4 lista, 5 sí/no, 6 fecha y hora, 7 lista múltiple) y su nombre en la vista
-- de los campos, en lugar de la columna guardada que nadie llenaba.
create table [rep_tipoCampoReporte] (
  [id] int auto_increment primary key,
  [tipoCampoReporte] varchar(200),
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
create view view_rep_tipoCampoReporte as
  select t.* from [rep_tipoCampoReporte] t;
alter table [rep_campoReporte] drop column [rep_tipoCampoReporte_tipoCampoReporte];
create or replace view view_rep_campoReporte as
  select t.*, j1.[esFormato] as [rep_reporte_esFormato], j1.[reporte] as [rep_reporte_reporte], j1.[reporte_codigo] as [rep_reporte_reporte_codigo], j1.[tieneGraficos] as [rep_reporte_tieneGraficos], j1.[basica] as [rep_reporte_basica], j1.[orden] as [rep_reporte_orden], j1.[reporte] as [reporte_aux],
    j2.[tipoCampoReporte] as [rep_tipoCampoReporte_tipoCampoReporte], j2.[tipoCampoReporte] as [tipoCampoReporte_aux]
  from [rep_campoReporte] t
  left join [rep_reporte] j1 on j1.id = t.[id_reporte]
  left join [rep_tipoCampoReporte] j2 on j2.id = t.[id_tipoCampoReporte];
