-- Alquileres (ids altos: los archivos de datos de otros módulos cargan después con ids fijos): tipo de documento, subtipos (alquiler ALQ y remisión de salida RS, enu_subTipoDocumento.RS = 7), estados
-- (ABI, CUR: equipos afiliados, CER, CAN), prioridad, tipos de tarifa, parámetros del módulo y la página del menú con sus
-- pestañas y su barra.
insert into doc_tipoDocumento (id, tipoDocumento, tipoDocumento_codigo, eid, uid, id_usuario_creo, fecha_creo) values
(4, 'Alquiler', 'doc_documento_alquiler', '01', uuid(), 1, now());
insert into doc_subtipoDocumento (id, subtipoDocumento, subtipoDocumento_codigo, id_tipoDocumento, prefijo, consecutivo, eid, uid, id_usuario_creo, fecha_creo) values
(7, 'Remisión de salida de alquiler', 'RS', 7, 'RS', 1, '01', uuid(), 1, now()),
(8, 'Alquiler de equipos', 'ALQ', 4, 'ALQ', 1, '01', uuid(), 1, now());
insert into doc_estadoTipoDocumento (id, estadoTipoDocumento, estadoTipoDocumento_codigo, id_tipoDocumento, orden, editaDocumento, puedeRegresar, color, eid, uid, id_usuario_creo, fecha_creo) values
(41, 'Abierto', 'ABI', 4, 1, 1, 0, '#3366cc', '01', uuid(), 1, now()),
(42, 'En curso', 'CUR', 4, 2, 1, 1, '#ff9900', '01', uuid(), 1, now()),
(43, 'Cerrado', 'CER', 4, 3, 0, 0, '#339933', '01', uuid(), 1, now()),
(44, 'Cancelado', 'CAN', 4, 4, 0, 0, '#999999', '01', uuid(), 1, now());
insert into doc_prioridadDocumento (id, prioridadDocumento, prioridadDocumento_codigo, id_tipoDocumento, id_estrategiaPrioridad, orden, tiempoRespuesta, eid, uid, id_usuario_creo, fecha_creo) values
(41, 'Baja', 'BAJA', 4, 1, 1, 72, '01', uuid(), 1, now());
insert into alq_tipotarifa (id, tipotarifa, tipotarifa_codigo, eid, uid, id_usuario_creo, fecha_creo) values
(1, 'Arriendo', 'A', '01', uuid(), 1, now()), (2, 'Horas', 'H', '01', uuid(), 1, now()), (3, 'Días', 'D', '01', uuid(), 1, now()), (4, 'Meses', 'M', '01', uuid(), 1, now());
insert into gen_config (config, modulo, valor, descripcion, eid, uid, id_usuario_creo, fecha_creo) values
('appcodigo', 'alq', 'False', 'Renovar líneas sin mirar otros alquileres del equipo', '01', uuid(), 1, now()),
('est_askalq', 'alq', 'False', 'Confirmar antes de reservar equipos', '01', uuid(), 1, now()),
('afiliarRepAlquiler', 'alq', 'False', 'Afiliar repuestos como cotización por omisión', '01', uuid(), 1, now()),
('doc_ot_camposcrear', 'param', '1,9,14', 'Campos de la orden que pide crear órdenes desde el alquiler', '01', uuid(), 1, now());

-- La página de alquileres (FormularioDocumento) con sus pestañas: el formulario, afiliar equipos y repuestos, las líneas y los ítems.
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, orden, eid, uid, id_usuario_creo, fecha_creo) values
('Alquileres', 'doc_documento_alquiler', '~/forms/doc/doc_documento_alquiler.aspx', 1, 30, '01', uuid(), 1, now());
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, orden, eid, uid, id_usuario_creo, fecha_creo)
select t.nombre, t.control, null, 1, p.id, t.orden, '01', uuid(), 1, now() from (
  select 'Alquiler' as nombre, 'doc_documento_alquiler' as control, 1 as orden
  union all select 'Líneas', 'inc_detalleAlquiler', 2
  union all select 'Afiliar equipos', 'inc_afiliarEquipos', 3
  union all select 'Afiliar repuestos', 'inc_afiliarRepuestos', 4
  union all select 'Ítems', 'inc_detalle', 5) t
join gui_funcionalidad p on p.nombreControl = 'doc_documento_alquiler' and p.id_tipoFuncionalidad = 1 and p.url is not null;

-- Barra de los alquileres: cambiar estado y las ventanas de 026 que toman el alquiler (agregar equipos o repuestos, afiliar por
-- tempario, buscar equipos o repuestos).
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo) values
('Barra de doc_documento_alquiler', 'doc_documento_alquiler', '', 3, 0, '', 0, '01', uuid(), 1, now());
insert into gui_funcionalidad (nombre, nombreControl, url, urlImagen, urlFormulario, funcionalidad_codigo, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select t.nombre, t.control, '', t.imagen, '', '', 2, c.id, t.comando, t.orden, '01', uuid(), 1, now() from (
  select 'Cambiar estado' as nombre, 'pop_cambiarEstado' as control, 'estado.png' as imagen, 'cambiarEstado' as comando, 1 as orden
  union all select 'Agregar equipo', '../alq/pop_equipo', 'agregar.png', 'agregarEquipoAlquiler', 2
  union all select 'Agregar repuestos', '../alq/pop_repuestos', 'agregar.png', 'agregarRepuestoAlquiler', 3
  union all select 'Tarifas por tempario', '../equ/pop_afiliarEquipos', 'tarifa.png', 'afiliarEquiposTempario', 4
  union all select 'Buscar equipos', '../alq/pop_buscarequipos', 'buscar.png', 'buscarEquiposAlquiler', 5
  union all select 'Buscar repuestos', '../alq/pop_buscarRepuestos', 'buscar.png', 'buscarRepuestosAlquiler', 6) t
join gui_funcionalidad c on c.nombreControl = 'doc_documento_alquiler' and c.id_tipoFuncionalidad = 3;
