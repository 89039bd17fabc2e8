-- Seguridad y empresa (013, 023, 051).
-- El árbol de funcionalidades de la pestaña de menú del perfil (controles/seg/inc_menu.ascx) filtra por esMvc y cuelga la
-- raíz de id_funcionalidad = 0: las filas sin padre quedan con 0.
alter table [gui_funcionalidad] add column [esMvc] tinyint(1) not null default 0;
alter table [gui_funcionalidad] modify column [id_padre] int null default 0;
create or replace view view_gui_funcionalidad as
  select t.*, j1.[nombre] as [gui_funcionalidad_nombre], j1.[nombreControl] as [gui_funcionalidad_nombreControl], j1.[url] as [gui_funcionalidad_url], j1.[id_tipoFuncionalidad] as [gui_funcionalidad_id_tipoFuncionalidad], j1.[orden] as [gui_funcionalidad_orden], j1.[funcionalidad] as [gui_funcionalidad_funcionalidad], j1.[funcionalidad] as [funcionalidad_aux]
  from [gui_funcionalidad] t
  left join [gui_funcionalidad] j1 on j1.id = t.[id_funcionalidad];
