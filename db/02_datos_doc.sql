-- Documentos: tipos, subtipos (prefijo y consecutivo), estados, prioridades, medios, flujo solicitud → orden,
-- parámetros de los formularios y las pantallas del menú con sus pestañas.
insert into doc_tipoDocumento (id, tipoDocumento, tipoDocumento_codigo, eid, uid, id_usuario_creo, fecha_creo) values
(1, 'Solicitud de servicio', 'doc_documento_solicitud', '01', uuid(), 1, now()),
(2, 'Orden de trabajo', 'doc_documento_ot', '01', uuid(), 1, now()),
(3, 'Cotización', 'doc_documento_cotizacion', '01', uuid(), 1, now()),
(7, 'Salida', 'doc_documento_salida', '01', uuid(), 1, now());
insert into doc_subtipoDocumento (id, subtipoDocumento, subtipoDocumento_codigo, id_tipoDocumento, prefijo, consecutivo, eid, uid, id_usuario_creo, fecha_creo) values
(1, 'Solicitud de servicio', 'SOL', 1, 'SOL', 1, '01', uuid(), 1, now()),
(2, 'Orden correctiva', 'OTC', 2, 'OT', 1, '01', uuid(), 1, now()),
(3, 'Salida de almacén', 'SAL', 7, 'SAL', 1, '01', uuid(), 1, now()),
(4, 'Cotización', 'COT', 3, 'COT', 1, '01', uuid(), 1, now());
insert into doc_estadoTipoDocumento (id, estadoTipoDocumento, estadoTipoDocumento_codigo, id_tipoDocumento, orden, editaDocumento, puedeRegresar, color, eid, uid, id_usuario_creo, fecha_creo) values
(1, 'Abierta', 'SOL_ABI', 1, 1, 1, 0, '#3366cc', '01', uuid(), 1, now()),
(2, 'Atendida', 'SOL_ATE', 1, 2, 0, 0, '#339933', '01', uuid(), 1, now()),
(3, 'Abierta', 'OT_ABI', 2, 1, 1, 0, '#3366cc', '01', uuid(), 1, now()),
(4, 'En ejecución', 'OT_EJE', 2, 2, 1, 1, '#ff9900', '01', uuid(), 1, now()),
(5, 'Cerrada', 'OT_CER', 2, 3, 0, 0, '#339933', '01', uuid(), 1, now()),
(6, 'Abierta', 'SAL_ABI', 7, 1, 1, 0, '#3366cc', '01', uuid(), 1, now()),
(7, 'Abierta', 'COT_ABI', 3, 1, 1, 0, '#3366cc', '01', uuid(), 1, now()),
(8, 'Aprobada', 'COT_APR', 3, 2, 0, 0, '#339933', '01', uuid(), 1, now());
insert into doc_estrategiaPrioridad (id, estrategiaPrioridad, estrategiaPrioridad_codigo, eid, uid, id_usuario_creo, fecha_creo) values
(1, 'Horas calendario', 'HC', '01', uuid(), 1, now());
insert into doc_prioridadDocumento (id, prioridadDocumento, prioridadDocumento_codigo, id_tipoDocumento, id_estrategiaPrioridad, orden, tiempoRespuesta, eid, uid, id_usuario_creo, fecha_creo) values
(1, 'Alta', 'ALTA', 1, 1, 1, 4, '01', uuid(), 1, now()),
(2, 'Normal', 'NORMAL', 1, 1, 2, 24, '01', uuid(), 1, now()),
(3, 'Alta', 'ALTA', 2, 1, 1, 4, '01', uuid(), 1, now()),
(4, 'Normal', 'NORMAL', 2, 1, 2, 24, '01', uuid(), 1, now());
-- Una prioridad también para la cotización y la salida (todo tipo de documento de la semilla tiene la suya): los documentos
-- que se crean desde los elementos sugeridos toman la primera de su tipo.
insert into doc_prioridadDocumento (id, prioridadDocumento, prioridadDocumento_codigo, id_tipoDocumento, id_estrategiaPrioridad, orden, tiempoRespuesta, eid, uid, id_usuario_creo, fecha_creo) values
(5, 'Normal', 'NORMAL', 3, 1, 1, 24, '01', uuid(), 1, now()),
(6, 'Normal', 'NORMAL', 7, 1, 1, 24, '01', uuid(), 1, now());
-- La moneda de las cotizaciones y entradas que se crean desde los sugeridos (toman la primera).
insert into gen_moneda (moneda, abreviatura, eid, uid, id_usuario_creo, fecha_creo) values ('Peso colombiano', 'COP', '01', uuid(), 1, now());
insert into doc_medioSolicitud (id, medioSolicitud, eid, uid, id_usuario_creo, fecha_creo) values
(1, 'Teléfono', '01', uuid(), 1, now()), (2, 'Correo', '01', uuid(), 1, now());
insert into gen_tipoServicio (id, tipoServicio, eid, uid, id_usuario_creo, fecha_creo) values
(1, 'Correctivo', '01', uuid(), 1, now()), (2, 'Preventivo', '01', uuid(), 1, now());
insert into ort_departamentoSolicitud (id, departamentoSolicitud, departamentoSolicitud_codigo, eid, uid, id_usuario_creo, fecha_creo) values
(1, 'Mantenimiento', 'MAN', '01', uuid(), 1, now());
insert into doc_evaluacion (id, evaluacion, evaluacion_codigo, eid, uid, id_usuario_creo, fecha_creo) values
(1, 'Satisfacción del servicio', 'SAT', '01', uuid(), 1, now());
insert into cat_usoSeccionAtributo (id, usoSeccionAtributo, usoSeccionAtributo_codigo, eid, uid, id_usuario_creo, fecha_creo) values
(1, 'Documentos', 'DOC', '01', uuid(), 1, now()), (2, 'Equipos', 'EQU', '01', uuid(), 1, now());
-- De una solicitud (en cualquier estado) nace una orden de trabajo con sus ítems.
insert into doc_flujoDocumento (id_subtipoDocumento_origen, id_estadotipoDocumento_origen, id_subtipoDocumento_destino, flujoDocumento_codigo, eid, uid, id_usuario_creo, fecha_creo) values
(1, 0, 2, 'gen_ot', '01', uuid(), 1, now());

-- CamposSolicitud / CamposOT: los códigos de los campos que muestran (12 en la solicitud: el horómetro, que se exige).
insert into gen_config (config, modulo, valor, descripcion, eid, uid, id_usuario_creo, fecha_creo) values
('CamposSolicitud', 'param', '1,2,3,4,5,6,7,8,9,10,11,13,14', 'Campos que muestra la solicitud (12: horómetro obligatorio)', '01', uuid(), 1, now()),
('CamposOT', 'param', '1,2,3,4,5,6,7,8,9,10,11,12,13,14,15,16,17,18,19', 'Campos que muestra la orden de trabajo', '01', uuid(), 1, now()),
('OcultarCamposSolicitud', 'param', '', 'Filas de la solicitud que se ocultan', '01', uuid(), 1, now()),
('PermitirServicioProspecto', 'documentos', 'True', 'Los documentos aceptan prospectos como clientes', '01', uuid(), 1, now()),
('diasValidezCotizacion', 'documentos', '30', 'Días de validez de una cotización nueva', '01', uuid(), 1, now()),
('cantidadRegistros', 'documentos', '10', 'Líneas de documentos anteriores que muestra la consulta de catálogos', '01', uuid(), 1, now());

-- Pantallas de documentos (FormularioDocumento) y de su configuración (página de tablas), con la pestaña del formulario y,
-- en las órdenes, solicitudes, salidas, cotizaciones, entradas y requisiciones, la de ítems (controles/doc/inc_detalle.ascx).
-- Las tres últimas son también las páginas que abre el enlace de los documentos creados desde los elementos sugeridos.
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, orden, eid, uid, id_usuario_creo, fecha_creo) values
('Órdenes de trabajo', 'doc_documento_ot', '~/forms/doc/doc_documento_ot.aspx', 1, 20, '01', uuid(), 1, now()),
('Solicitudes de servicio', 'doc_documento_solicitud', '~/forms/doc/doc_documento_solicitud.aspx', 1, 21, '01', uuid(), 1, now()),
('Documentos', 'doc_documento', '~/forms/doc/doc_documento.aspx', 1, 22, '01', uuid(), 1, now()),
('Salidas', 'doc_documento_salida', '~/forms/doc/doc_documento_salida.aspx', 1, 23, '01', uuid(), 1, now()),
('Estados de documentos', 'doc_estadoTipoDocumento', '~/forms/doc/doc_estadoTipoDocumento.aspx', 1, 24, '01', uuid(), 1, now()),
('Prioridades de documentos', 'doc_prioridadDocumento', '~/forms/doc/doc_prioridadDocumento.aspx', 1, 25, '01', uuid(), 1, now()),
('Subtipos de documentos', 'doc_subtipoDocumento', '~/forms/doc/doc_subtipoDocumento.aspx', 1, 26, '01', uuid(), 1, now()),
('Preguntas de evaluación', 'doc_pregunta', '~/forms/doc/doc_pregunta.aspx', 1, 27, '01', uuid(), 1, now()),
('Secciones de atributos', 'cat_seccionAtributo', '~/forms/cat/cat_seccionAtributo.aspx', 1, 28, '01', uuid(), 1, now()),
('Cotizaciones', 'doc_documento_cotizacion', '~/forms/doc/doc_documento_cotizacion.aspx', 1, 30, '01', uuid(), 1, now()),
('Entradas', 'doc_documento_entrada', '~/forms/doc/doc_documento_entrada.aspx', 1, 31, '01', uuid(), 1, now()),
('Requisiciones', 'doc_documento_requisicion', '~/forms/doc/doc_documento_requisicion.aspx', 1, 32, '01', uuid(), 1, now());
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, orden, eid, uid, id_usuario_creo, fecha_creo)
select t.nombre, t.control, null, 1, p.id, t.orden, '01', uuid(), 1, now() from (
  select 'doc_documento_ot' as pagina, 'Orden' as nombre, 'doc_documento_ot' as control, 1 as orden
  union all select 'doc_documento_ot', 'Ítems', 'inc_detalle', 2
  union all select 'doc_documento_solicitud', 'Solicitud', 'doc_documento_solicitud', 1
  union all select 'doc_documento_solicitud', 'Ítems', 'inc_detalle', 2
  union all select 'doc_documento_salida', 'Salida', 'doc_documento_salida', 1
  union all select 'doc_documento_salida', 'Ítems', 'inc_detalle', 2
  union all select 'doc_documento_cotizacion', 'Cotización', 'doc_documento_cotizacion', 1
  union all select 'doc_documento_cotizacion', 'Ítems', 'inc_detalle', 2
  union all select 'doc_documento_entrada', 'Entrada', 'doc_documento_entrada', 1
  union all select 'doc_documento_entrada', 'Ítems', 'inc_detalle', 2
  union all select 'doc_documento_requisicion', 'Requisición', 'doc_documento_requisicion', 1
  union all select 'doc_documento_requisicion', 'Ítems', 'inc_detalle', 2) t
join gui_funcionalidad p on p.nombreControl = t.pagina and p.id_tipoFuncionalidad = 1 and p.url is not null;

-- Estado de equipo activo (las búsquedas de equipos de los documentos muestran sólo los de estado activo).
insert into equ_estadoEquipo (estadoequipo, activo, eid, uid, id_usuario_creo, fecha_creo) values ('Operativo', 1, '01', uuid(), 1, now());

-- Barras de las páginas de órdenes y solicitudes: cambiar el estado del documento elegido (popup controles/doc/pop_cambiarEstado.ascx).
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select concat('Barra de ', p.pagina), p.pagina, '', 3, 0, '', 0, '01', uuid(), 1, now() from (select 'doc_documento_ot' as pagina union all select 'doc_documento_solicitud') p;
insert into gui_funcionalidad (nombre, nombreControl, url, urlImagen, urlFormulario, funcionalidad_codigo, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select 'Cambiar estado', 'pop_cambiarEstado', '', 'estado.png', '', '', 2, c.id, 'cambiarEstado', 1, '01', uuid(), 1, now()
from gui_funcionalidad c where c.nombreControl in ('doc_documento_ot', 'doc_documento_solicitud') and c.id_tipoFuncionalidad = 3;

-- Sucursales: el formulario de una sucursal nueva (formNuevo.aspx?nc=ter_sucursal, desde las búsquedas de sucursales)
-- necesita el permiso de crear sobre ter_sucursal; su página es la de terceros.
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, orden, eid, uid, id_usuario_creo, fecha_creo) values
('Sucursales', 'ter_sucursal', null, 1, 29, '01', uuid(), 1, now());

-- La solicitud impresa (controles/formsImp/doc_documento_solicitud.ascx): botón de la barra de las solicitudes.
insert into gui_funcionalidad (nombre, nombreControl, url, urlImagen, urlFormulario, funcionalidad_codigo, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select 'Imprimir solicitud', '../formsImp/doc_documento_solicitud', '', 'imprimir.png', '', '', 2, c.id, 'imprimirSolicitud', 2, '01', uuid(), 1, now()
from gui_funcionalidad c where c.nombreControl = 'doc_documento_solicitud' and c.id_tipoFuncionalidad = 3;

-- La orden de trabajo hija de la solicitud: botón de su barra con el código del flujo solicitud → orden (gen_ot); abre la
-- orden nueva con los datos de la solicitud (doc_documento_ot.aspx?nuevo=1&src=<solicitud>).
insert into gui_funcionalidad (nombre, nombreControl, url, urlImagen, urlFormulario, funcionalidad_codigo, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select 'Generar orden de trabajo', '', '/forms/doc/doc_documento_ot.aspx', 'nuevo.png', '', '', 2, c.id, 'gen_ot', 3, '01', uuid(), 1, now()
from gui_funcionalidad c where c.nombreControl = 'doc_documento_solicitud' and c.id_tipoFuncionalidad = 3;

-- Bloque de inicio de los elementos sugeridos pendientes (controles/paginainicio/sugeridos.ascx, que abre
-- doc/pop_documentosSugeridos.ascx) para el perfil 1; al crear documentos con ellos, cada documento de origen da uno
-- nuevo, hijo suyo (EnlazarSugeridosOTOrigen).
insert into gui_bloqueHome (bloqueHome, nombreControl, urlBusqueda, urlNuevo, colorModulo, filtro, esGenerico, orden, eid, uid, id_usuario_creo, fecha_creo)
values ('Elementos sugeridos', 'sugeridos', '#', '#', 'verde', '', 0, 3, '01', uuid(), 1, now());
insert into seg_perfil_bloqueHome (id_perfil, id_bloqueHome, eid, uid, id_usuario_creo, fecha_creo)
select 1, id, '01', uuid(), 1, now() from gui_bloqueHome where nombreControl = 'sugeridos';
insert into gen_config (config, modulo, valor, descripcion, eid, uid, id_usuario_creo, fecha_creo) values
('EnlazarSugeridosOTOrigen', 'ots', '1', 'Los documentos creados con sugeridos: uno por documento de origen, hijo suyo (1), o uno solo sin origen (0)', '01', uuid(), 1, now());
