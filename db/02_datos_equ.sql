-- Equipos y gastos (011, 012, 020, 036).

-- Estados de los gastos (id_tipoDocumento 0) y tipos de gasto.
insert into doc_estadoTipoDocumento (estadoTipoDocumento, estadoTipoDocumento_codigo, id_tipoDocumento, editaDocumento, orden, eid, uid, id_usuario_creo, fecha_creo)
select v.nombre, v.codigo, 0, v.edita, v.orden, '01', uuid(), 1, now() from (
  select 'Nuevo' as nombre, 'NUE' as codigo, 1 as edita, 1 as orden union all select 'Aprobado', 'APR', 1, 2
  union all select 'Legalizado', 'CER', 0, 3 union all select 'Anulado', 'ANU', 0, 4) v
where not exists (select 1 from doc_estadoTipoDocumento e where e.id_tipoDocumento = 0 and e.estadoTipoDocumento_codigo = v.codigo);
insert into gas_tipogasto (id, tipogasto, eid, uid, id_usuario_creo, fecha_creo) values
(1, 'Anticipo de fondos', '01', uuid(), 1, now()), (2, 'Reembolso', '01', uuid(), 1, now());

-- Gastos (forms/gas/gas_gasto.aspx, página propia de 020): su fila de menú con las pestañas (formulario y detalles) y
-- su fila de comandos, que la semilla general dejó con el nombre de la clase: la página la busca por el de la dirección.
update gui_funcionalidad set nombreControl = 'gas_gasto' where nombreControl = 'frm_gas_gasto' and id_tipoFuncionalidad = 3;
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, orden, eid, uid, id_usuario_creo, fecha_creo) values
('Gastos', 'gas_gasto', '~/forms/gas/gas_gasto.aspx', 1, 30, '01', uuid(), 1, now()),
('Registro de gastos', 'gas_registroGastos', '~/forms/gas/gas_registroGastos.aspx', 1, 31, '01', uuid(), 1, now());
-- Las pestañas: hijas de la fila de menú (los enlaces) y de la fila de comandos (las vistas que arma la página).
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, orden, eid, uid, id_usuario_creo, fecha_creo)
select t.nombre, t.control, '', 1, p.id, t.orden, '01', uuid(), 1, now()
from (select 'Gasto' as nombre, 'gas_gasto' as control, 1 as orden union all select 'Detalles', 'inc_detalleGasto', 2) t
join gui_funcionalidad p on p.nombreControl = 'gas_gasto' and (p.id_tipoFuncionalidad = 1 and p.url <> '' or p.id_tipoFuncionalidad = 3);

-- Permisos que piden las pestañas por nombre (sin dirección: no van al menú).
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, orden, eid, uid, id_usuario_creo, fecha_creo)
select v.nombre, v.control, '', 1, 0, '01', uuid(), 1, now() from (
  select 'Detalle de gasto' as nombre, 'gas_detalleGasto' as control union all select 'Pagos de alquiler', 'equ_pagoAlquiler'
  union all select 'Atributos de equipo', 'equ_equipoAtributo') v
where not exists (select 1 from gui_funcionalidad f where f.nombreControl = v.control);

-- Pantallas de equipos en la página genérica (compartidas con otros módulos: cada fila sólo si falta).
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, orden, eid, uid, id_usuario_creo, fecha_creo)
select v.nombre, v.control, v.url, 1, v.orden, '01', uuid(), 1, now() from (
  select 'Equipos' as nombre, 'equ_equipo' as control, '~/forms/equ/equ_equipo.aspx' as url, 32 as orden
  union all select 'Préstamos de equipos', 'equ_prestamo', '~/forms/equ/equ_prestamo.aspx', 33
  union all select 'Alquileres de equipos', 'equ_alquiler', '~/forms/equ/equ_alquiler.aspx', 34
  union all select 'Campañas', 'equ_campana', '~/forms/equ/equ_campana.aspx', 35) v
where not exists (select 1 from gui_funcionalidad f where f.nombreControl = v.control and f.url <> '');
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, orden, eid, uid, id_usuario_creo, fecha_creo)
select t.nombre, t.control, '', 1, p.id, t.orden, '01', uuid(), 1, now() from (
  select 'equ_equipo' as pagina, 'Equipo' as nombre, 'equ_equipo' as control, 1 as orden
  union all select 'equ_equipo', 'Datos', 'inc_datosEquipo', 2 union all select 'equ_equipo', 'Resumen', 'inc_resumenEquipo', 3
  union all select 'equ_prestamo', 'Préstamo', 'equ_prestamo', 1
  union all select 'equ_alquiler', 'Alquiler', 'equ_alquiler', 1 union all select 'equ_alquiler', 'Pagos', 'inc_pagosAlquiler', 2
  union all select 'equ_alquiler', 'Documentos', 'inc_documentosAlquiler', 3
  union all select 'equ_campana', 'Campaña', 'equ_campana', 1 union all select 'equ_campana', 'Equipos atendidos', 'inc_atendidosCampana', 2) t
join gui_funcionalidad p on p.nombreControl = t.pagina and p.id_tipoFuncionalidad = 1 and p.url <> ''
where not exists (select 1 from gui_funcionalidad f where f.nombreControl = t.control and f.id_padre = p.id);
-- Alquileres de equipos no ofrece Nuevo ni Duplicar: un alquiler se crea en Alquileres (equ_alquiler es una vista de los
-- documentos de alquiler). El perfil 1 tiene la página y su formulario sin crear ni duplicar.
insert into seg_perfil_funcionalidad (id_perfil, id_funcionalidad, perfil_funcionalidad, acciones, eid, uid, id_usuario_creo, fecha_creo)
select 1, f.id, '', 'editar,eliminar,imprimir,exportar,buscar,compartir,adjuntarArchivo', '01', uuid(), 1, now() from gui_funcionalidad f
where f.nombreControl = 'equ_alquiler' and not exists (select 1 from seg_perfil_funcionalidad p where p.id_perfil = 1 and p.id_funcionalidad = f.id);

-- Barras de herramientas: duplicar y desmontar en equipos, devolver en préstamos (popups controles/equ/<nombreControl>.ascx).
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select concat('Barra de ', v.pagina), v.pagina, '', 3, 0, '', 0, '01', uuid(), 1, now() from (select 'equ_equipo' as pagina union all select 'equ_prestamo') v
where not exists (select 1 from gui_funcionalidad f where f.nombreControl = v.pagina and f.id_tipoFuncionalidad = 3);
insert into gui_funcionalidad (nombre, nombreControl, url, urlImagen, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select b.nombre, b.control, '', b.imagen, 2, c.id, b.comando, b.orden, '01', uuid(), 1, now() from (
  select 'equ_equipo' as pagina, 'Duplicar' as nombre, 'pop_duplicar' as control, 'duplicar.png' as imagen, 'duplicarEquipo' as comando, 10 as orden
  union all select 'equ_equipo', 'Desmontar', 'pop_desmontarEquipo', 'desmontar.png', 'desmontarEquipo', 11
  union all select 'equ_prestamo', 'Devolver', 'pop_devolver', 'devolver.png', 'devolver', 10) b
join gui_funcionalidad c on c.nombreControl = b.pagina and c.id_tipoFuncionalidad = 3
where not exists (select 1 from gui_funcionalidad f where f.nombreControl = b.control and f.id_padre = c.id);

-- Registrar parámetros en la barra de equipos (aloja 010 ort_variables) y la pestaña de modelos de la campaña (aloja 025
-- inc_modelosTempario).
insert into gui_funcionalidad (nombre, nombreControl, url, urlImagen, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select 'Registrar parámetros', 'pop_registrarParametros', '', 'parametros.png', 2, c.id, 'registrarParametros', 12, '01', uuid(), 1, now()
from gui_funcionalidad c where c.nombreControl = 'equ_equipo' and c.id_tipoFuncionalidad = 3
and not exists (select 1 from gui_funcionalidad f where f.nombreControl = 'pop_registrarParametros' and f.id_padre = c.id);
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, orden, eid, uid, id_usuario_creo, fecha_creo)
select 'Modelos', 'inc_modelosCampana', '', 1, p.id, 3, '01', uuid(), 1, now()
from gui_funcionalidad p where p.nombreControl = 'equ_campana' and p.id_tipoFuncionalidad = 1 and p.url <> ''
and not exists (select 1 from gui_funcionalidad f where f.nombreControl = 'inc_modelosCampana' and f.id_padre = p.id);

-- Importar horómetros en la barra de equipos: abre formNuevo t=hor (012 pop_importarHorometro), como las otras ventanas t=.
insert into gui_funcionalidad (nombre, nombreControl, url, urlImagen, urlFormulario, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select 'Importar horómetros', '', '#', 'importar.png', 'equ_equipo', 2, c.id, 'hor', 13, '01', uuid(), 1, now()
from gui_funcionalidad c where c.nombreControl = 'equ_equipo' and c.id_tipoFuncionalidad = 3
and not exists (select 1 from gui_funcionalidad f where f.nombreComando = 'hor' and f.id_padre = c.id);
