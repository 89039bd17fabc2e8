-- Terceros y precios: los tipos de tercero que filtra la página de terceros (?t=f fabricantes, t transportadores,
-- l prospectos) y la vista que los expone.
alter table [ter_tercero] add [esFabricante] tinyint(1) not null default 0, add [esTransportador] tinyint(1) not null default 0,
  add [esProspecto] tinyint(1) not null default 0;

create or replace view view_ter_tercero as
  select t.*, j1.[estadoTercero] as [ter_estadoTercero_estadoTercero], j1.[estadoTercero] as [estadoTercero_aux], j2.[naturalezaTercero] as [ter_naturalezaTercero_naturalezaTercero], j2.[naturalezaTercero] as [naturalezaTercero_aux], j3.[zona] as [gen_zona_zona], j3.[zona_codigo] as [gen_zona_zona_codigo], j3.[zona] as [zona_aux]
  from [ter_tercero] t
  left join [ter_estadoTercero] j1 on j1.id = t.[id_estadoTercero]
  left join [ter_naturalezaTercero] j2 on j2.id = t.[id_naturalezaTercero]
  left join [gen_zona] j3 on j3.id = t.[id_zona];
