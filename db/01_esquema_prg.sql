-- Programación: el filtro de grupos de la selección de técnicos (010 inc_seleccionarTecnico) lee seg_grupo.activo.
alter table [seg_grupo] add column [activo] tinyint(1) not null default 1;
create or replace view view_seg_grupo as
  select t.*
  from [seg_grupo] t;
