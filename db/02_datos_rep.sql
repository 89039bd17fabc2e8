-- Reportes: los tipos de campo, la página de reportes (árbol, filtro y visor) y la configuración de los reportes y de
-- sus categorías en la página genérica de tablas, con las pestañas de la configuración (categorías, campos, orígenes de
-- datos, indicadores y opciones) y su barra (el .rdlc del reporte por formNuevo t=rdlReporte, y encabezado y pie).
insert into rep_tipoCampoReporte (id, tipoCampoReporte, eid, uid, id_usuario_creo, fecha_creo) values
(1, 'Texto', '01', uuid(), 1, now()), (2, 'Número', '01', uuid(), 1, now()), (3, 'Fecha', '01', uuid(), 1, now()),
(4, 'Lista', '01', uuid(), 1, now()), (5, 'Sí/No', '01', uuid(), 1, now()), (6, 'Fecha y hora', '01', uuid(), 1, now()),
(7, 'Lista múltiple', '01', uuid(), 1, now());

insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, orden, eid, uid, id_usuario_creo, fecha_creo) values
('Reportes', 'rep_indicador', '~/forms/rep/rep_indicador.aspx?t=&key=ri', 1, 20, '01', uuid(), 1, now()),
('Configuración de reportes', 'rep_reporte', '~/forms/rep/rep_reporte.aspx', 1, 21, '01', uuid(), 1, now()),
('Categorías de reportes', 'rep_categoria', '~/forms/rep/rep_categoria.aspx', 1, 22, '01', uuid(), 1, now());

insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, orden, eid, uid, id_usuario_creo, fecha_creo)
select t.nombre, t.control, '', 1, p.id, t.orden, '01', uuid(), 1, now() from (
  select 'Reporte' as nombre, 'rep_reporte' as control, 1 as orden
  union all select 'Categorías', 'inc_categorias', 2
  union all select 'Campos', 'inc_campoReporte', 3
  union all select 'Orígenes de datos', 'inc_origenDato', 4
  union all select 'Indicadores', 'inc_indicador', 5
  union all select 'Opciones', 'inc_opcionReporte', 6) t
join gui_funcionalidad p on p.nombreControl = 'rep_reporte' and p.id_tipoFuncionalidad = 1 and p.url <> '';

insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
values ('Barra de rep_reporte', 'rep_reporte', '', 3, 0, '', 0, '01', uuid(), 1, now());
insert into gui_funcionalidad (nombre, nombreControl, url, urlImagen, urlFormulario, funcionalidad_codigo, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select b.nombre, b.control, b.url, b.imagen, b.formulario, '', 2, c.id, b.comando, b.orden, '01', uuid(), 1, now() from (
  select 'Diseño del reporte' as nombre, '' as control, '#' as url, 'importar.png' as imagen, 'rep_reporte' as formulario, 'rdlReporte' as comando, 1 as orden
  union all select 'Encabezado y pie', 'pop_encpie', '', 'archivos.png', '', 'encpie', 2) b
join gui_funcionalidad c on c.nombreControl = 'rep_reporte' and c.id_tipoFuncionalidad = 3;
