-- Catálogo (009, 022, 024, 025, 053): las pantallas del menú en la página genérica (forms/cat/<tabla>.aspx), sus
-- pestañas (tipo 1 sin url, id_padre = la pantalla; controles/cat/<nombreControl>.ascx), las ventanas de su barra
-- (tipo 2 sin url: cat/<nombreControl>.ascx en el popup), las ventanas de formNuevo y los permisos que nombra el código
-- (tipo 5), los tipos de catálogo y los decimales de los precios. Cada fila entra sólo si no está.
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, orden, eid, uid, id_usuario_creo, fecha_creo)
select p.nombre, p.tabla, concat('~/forms/cat/', p.tabla, '.aspx'), 1, p.orden, '01', uuid(), 1, now() from (
  select 'Repuestos' as nombre, 'cat_catalogo_repuesto' as tabla, 20 as orden
  union all select 'Temparios', 'cat_catalogo_tempario', 21
  union all select 'Modelos de equipo', 'cat_catalogo_equipo', 22
  union all select 'Productos', 'cat_catalogo_producto', 23
  union all select 'Otros elementos', 'cat_catalogo_otro', 24
  union all select 'Actividades', 'cat_catalogo_actividad', 25
  union all select 'Listas de precios', 'cat_listaPrecio', 26
  union all select 'Atributos', 'cat_atributo', 27
  union all select 'Listas de chequeo', 'cat_pruebaCheckList', 28
  union all select 'Reemplazos', 'cat_reemplazo', 29) p
where not exists (select 1 from gui_funcionalidad g where g.nombreControl = p.tabla and g.id_tipoFuncionalidad = 1 and g.url <> '');

-- Equipos (la lista de equipos de una versión): la misma fila que escribe el módulo de equipos.
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, orden, eid, uid, id_usuario_creo, fecha_creo)
select 'Equipos', 'equ_equipo', '~/forms/equ/equ_equipo.aspx', 1, 40, '01', uuid(), 1, now() from dual
where not exists (select 1 from gui_funcionalidad where nombreControl = 'equ_equipo' and url <> '');

insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, orden, eid, uid, id_usuario_creo, fecha_creo)
select t.nombre, t.control, '', 1, p.id, t.orden, '01', uuid(), 1, now() from (
  select 'cat_catalogo_repuesto' as pagina, 'Repuesto' as nombre, 'cat_catalogo_repuesto' as control, 1 as orden
  union all select 'cat_catalogo_repuesto', 'Resumen', 'inc_resumenRepuesto', 2
  union all select 'cat_catalogo_repuesto', 'Componentes', 'inc_detalle', 3
  union all select 'cat_catalogo_repuesto', 'Reemplazos', 'inc_reemplazo', 4
  union all select 'cat_catalogo_repuesto', 'Supercedidos', 'inc_supercedido', 5
  union all select 'cat_catalogo_repuesto', 'Tarifas', 'inc_tarifasRepuesto', 6
  union all select 'cat_catalogo_repuesto', 'Inventario', 'inc_inventario', 7
  union all select 'cat_catalogo_repuesto', 'Existencias', 'cat_detalleExistencias', 8
  union all select 'cat_catalogo_tempario', 'Tempario', 'cat_catalogo_tempario', 1
  union all select 'cat_catalogo_tempario', 'Resumen', 'inc_resumenTempario', 2
  union all select 'cat_catalogo_tempario', 'Modelos', 'inc_modelosTempario', 3
  union all select 'cat_catalogo_equipo', 'Modelo', 'cat_catalogo_equipo', 1
  union all select 'cat_catalogo_equipo', 'Plan de mantenimiento', 'inc_planMantenimiento', 2
  union all select 'cat_catalogo_equipo', 'Sistemas', 'inc_sistemaEquipo', 3
  union all select 'cat_catalogo_equipo', 'Atributos', 'inc_atributosModelo', 4
  union all select 'cat_catalogo_equipo', 'Listas de chequeo', 'inc_checkList', 5
  union all select 'cat_catalogo_equipo', 'Versiones', 'inc_versiones', 6
  union all select 'cat_catalogo_equipo', 'Componentes', 'inc_componente', 7
  union all select 'cat_catalogo_equipo', 'Archivos', 'inc_archivos', 8
  union all select 'cat_catalogo_producto', 'Producto', 'cat_catalogo_producto', 1
  union all select 'cat_catalogo_producto', 'Resumen', 'inc_resumenProductos', 2
  union all select 'cat_catalogo_producto', 'Inventario', 'inc_inventario', 3
  union all select 'cat_catalogo_otro', 'Elemento', 'cat_catalogo_otro', 1
  union all select 'cat_catalogo_otro', 'Resumen', 'inc_resumenOtro', 2
  union all select 'cat_catalogo_otro', 'Rangos de tarifa', 'inc_tarifasRango', 3
  union all select 'cat_catalogo_actividad', 'Actividad', 'cat_catalogo_actividad', 1
  union all select 'cat_catalogo_actividad', 'Resumen', 'inc_resumenActividad', 2
  union all select 'cat_catalogo_actividad', 'Otros datos', 'inc_resumen', 3
  union all select 'cat_listaPrecio', 'Lista de precios', 'cat_listaPrecio', 1
  union all select 'cat_listaPrecio', 'Descuentos', 'inc_descuento', 2
  union all select 'cat_listaPrecio', 'Excepciones', 'inc_excepciones', 3
  union all select 'cat_atributo', 'Atributo', 'cat_atributo', 1
  union all select 'cat_atributo', 'Modelos', 'inc_modelosEquipo', 2
  union all select 'cat_atributo', 'Opciones', 'inc_opciones', 3
  union all select 'cat_pruebaCheckList', 'Lista de chequeo', 'cat_pruebaCheckList', 1
  union all select 'cat_pruebaCheckList', 'Atributos', 'inc_atributosListas', 2
  union all select 'cat_reemplazo', 'Reemplazo', 'cat_reemplazo', 1
  union all select 'cat_reemplazo', 'Modelos', 'inc_modelosReemplazo', 2) t
join gui_funcionalidad p on p.nombreControl = t.pagina and p.id_tipoFuncionalidad = 1 and p.url <> ''
where not exists (select 1 from gui_funcionalidad g where g.id_padre = p.id and g.nombreControl = t.control);

insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select concat('Barra de ', p.pagina), p.pagina, '', 3, 0, '', 0, '01', uuid(), 1, now() from (
  select 'cat_catalogo_repuesto' as pagina union all select 'cat_catalogo_tempario' union all select 'cat_catalogo_equipo'
  union all select 'cat_catalogo_producto' union all select 'cat_catalogo_actividad') p
where not exists (select 1 from gui_funcionalidad g where g.nombreControl = p.pagina and g.id_tipoFuncionalidad = 3);
insert into gui_funcionalidad (nombre, nombreControl, url, urlImagen, urlFormulario, funcionalidad_codigo, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select b.nombre, b.control, '', 'ingresar.svg', '', '', 2, c.id, b.comando, b.orden, '01', uuid(), 1, now() from (
  select 'cat_catalogo_repuesto' as pagina, 'Unificar' as nombre, 'pop_unificarRepuestos' as control, 'unificar' as comando, 1 as orden
  union all select 'cat_catalogo_repuesto', 'Desagrupar', 'pop_desagruparRepuesto', 'desagrupar', 2
  union all select 'cat_catalogo_repuesto', 'Precios', 'pop_valorListaEquipo', 'precios', 3
  union all select 'cat_catalogo_tempario', 'Tropicalizar', 'pop_ajustar', 'ajustar', 1
  union all select 'cat_catalogo_tempario', 'Unificar', 'pop_unificarTemparios', 'unificar', 2
  union all select 'cat_catalogo_equipo', 'Unificar', 'pop_unificarEquipos', 'unificar', 1
  union all select 'cat_catalogo_equipo', 'Precios', 'pop_valorListaEquipo', 'precios', 2
  union all select 'cat_catalogo_producto', 'Unificar', 'pop_unificarProductos', 'unificar', 1
  union all select 'cat_catalogo_producto', 'Precios', 'pop_valorListaEquipo', 'precios', 2
  union all select 'cat_catalogo_actividad', 'Unificar', 'pop_unificarActividades', 'unificar', 1) b
join gui_funcionalidad c on c.nombreControl = b.pagina and c.id_tipoFuncionalidad = 3
where not exists (select 1 from gui_funcionalidad g where g.id_padre = c.id and g.nombreControl = b.control);

-- Ventanas de formNuevo que abren las pestañas (nc=<tabla>; importar con t=com pide el permiso compartir) y el permiso de quitar temparios del plan, que el código
-- pide con el nombre de la tabla de la base.
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select v.nombre, v.control, '', 5, 0, v.control, 0, '01', uuid(), 1, now() from (
  select 'Opciones de atributo' as nombre, 'equ_opcionAtributo' as control
  union all select 'Versiones de modelo', 'cat_versionEquipo'
  union all select 'Temparios del plan de mantenimiento', 'cat_catalogo.tempario'
  union all select 'Modelos de los temparios', 'cat_catalogo_equipo_catalogo_tempario'
  union all select 'Opciones dependientes', 'equ_opcionAtributoDependiente') v
where not exists (select 1 from gui_funcionalidad g where g.nombreControl = v.control);

-- Los ids que nombra el código: 1 repuesto, 2 equipo, 3 actividad, 4 tempario, 6 otros.
insert into cat_tipoCatalogo (id, tipocatalogo, afectaInventario, eid, uid, id_usuario_creo, fecha_creo)
select t.id, t.nombre, t.inventario, '01', uuid(), 1, now() from (
  select 1 as id, 'Repuesto' as nombre, 1 as inventario union all select 2, 'Equipo', 0 union all select 3, 'Actividad', 0
  union all select 4, 'Tempario', 0 union all select 5, 'Producto', 1 union all select 6, 'Otro', 0) t
where not exists (select 1 from cat_tipoCatalogo c where c.tipocatalogo = t.nombre);

insert into gen_config (config, modulo, valor, descripcion, eid, uid, id_usuario_creo, fecha_creo)
select 'num_decimales_mostrar', 'general', '2', 'Decimales con que se muestran los precios de las listas', '01', uuid(), 1, now() from dual
where not exists (select 1 from gen_config where config = 'num_decimales_mostrar' and modulo = 'general');

-- Subtipos de catálogo (cat_subtipoCatalogo, datos de instalación) con los ids que nombra el código: 1 repuesto
-- (enu_subTipoCatalogo), 3 repuesto nacional (los que crean las interfaces de inventario); los de tipo 6 son los tipos de
-- gasto del registro de gastos y de los gastos del reporte técnico.
insert into cat_subtipoCatalogo (id, subtipoCatalogo, id_tipoCatalogo, eid, uid, id_usuario_creo, fecha_creo)
select s.id, s.nombre, s.tipo, '01', uuid(), 1, now() from (
  select 1 as id, 'Repuesto' as nombre, 1 as tipo union all select 2, 'Modelo de equipo', 2 union all select 3, 'Repuesto nacional', 1
  union all select 4, 'Actividad', 3 union all select 5, 'Tempario', 4 union all select 6, 'Producto', 5
  union all select 7, 'Transporte', 6 union all select 8, 'Alimentación', 6 union all select 9, 'Hospedaje', 6) s
where not exists (select 1 from cat_subtipoCatalogo c where c.id = s.id);

-- Tipos de atributo (equ_tipoAtributo) con los ids que nombra el código (enu_tipoAtributo, enu_catAtributoTipo).
insert into equ_tipoAtributo (id, tipoAtributo, eid, uid, id_usuario_creo, fecha_creo)
select t.id, t.nombre, '01', uuid(), 1, now() from (
  select 1 as id, 'Texto' as nombre union all select 2, 'Número' union all select 3, 'Fecha' union all select 4, 'Opción'
  union all select 5, 'Varias opciones' union all select 6, 'PDC' union all select 7, 'Variable') t
where not exists (select 1 from equ_tipoAtributo c where c.id = t.id);
