-- Sitio móvil: su menú, el técnico de la semilla y los tipos, subtipos, estados, prioridades y flujos de documentos con que
-- trabaja (solicitud 1, OT 2, cotización 4, devolución 6, requisición 9). Cada fila entra sólo si aún no está.
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, orden, eid, uid, id_usuario_creo, fecha_creo)
select 'Sitio móvil', 'mob_app_menu', '~/mob/app/menu.aspx', 1, 90, '01', uuid(), 1, now() from dual
where not exists (select 1 from gui_funcionalidad where nombreControl = 'mob_app_menu');

-- El técnico de la semilla (usuario 2, perfil 2): cargo técnico, coordinador y comercial (ve todo el menú móvil), con el
-- menú móvil y las acciones que piden sus páginas (filas de tipo 5, fuera del menú; el perfil 1 las recibe en 03_permisos.sql).
insert into seg_cargo (cargo, esTecnico, escoordinador, esComercial, eid, uid, id_usuario_creo, fecha_creo)
select 'Técnico', 1, '1', 1, '01', uuid(), 1, now() from dual where not exists (select 1 from seg_cargo where cargo = 'Técnico');
update seg_usuario set id_cargo = (select min(id) from seg_cargo where cargo = 'Técnico') where usuario = 'tecnico' and id_cargo = 0;
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, eid, uid, id_usuario_creo, fecha_creo)
select t.nombre, t.control, '', 5, 0, '01', uuid(), 1, now() from (
  select 'Órdenes de trabajo' as nombre, 'doc_documento_ot' as control union all select 'Reportes técnicos', 'ort_reporteTecnico'
  union all select 'Programación', 'ort_programacion' union all select 'Equipos', 'equ_equipo'
  union all select 'Cotizaciones', 'doc_documento_cotizacion') t
where not exists (select 1 from gui_funcionalidad f where f.nombreControl = t.control);
insert into seg_perfil_funcionalidad (id_perfil, id_funcionalidad, perfil_funcionalidad, acciones, eid, uid, id_usuario_creo, fecha_creo)
select 2, f.id, '', 'buscar,crear,editar,firmar,insertarCategoria,borrarLinea', '01', uuid(), 1, now() from gui_funcionalidad f
where f.nombreControl in ('mob_app_menu', 'doc_documento_solicitud', 'doc_documento_ot', 'ort_reporteTecnico', 'ort_programacion', 'equ_equipo', 'doc_documento_cotizacion')
and not exists (select 1 from seg_perfil_funcionalidad p where p.id_perfil = 2 and p.id_funcionalidad = f.id);

insert into doc_tipoDocumento (id, tipoDocumento, tipoDocumento_codigo, eid, uid, id_usuario_creo, fecha_creo)
select t.id, t.nombre, t.codigo, '01', uuid(), 1, now() from (
  select 1 as id, 'Solicitud de servicio' as nombre, 'doc_documento_solicitud' as codigo union all select 2, 'Orden de trabajo', 'doc_documento_ot'
  union all select 4, 'Cotización', 'doc_documento_cotizacion' union all select 6, 'Entrada', 'doc_documento_entrada' union all select 9, 'Requisición', 'doc_documento_requisicion') t
where not exists (select 1 from doc_tipoDocumento d where d.id = t.id);

insert into doc_subtipoDocumento (subtipoDocumento, subtipoDocumento_codigo, prefijo, id_tipoDocumento, eid, uid, id_usuario_creo, fecha_creo)
select t.nombre, t.prefijo, t.prefijo, t.tipo, '01', uuid(), 1, now() from (
  select 'Solicitud de servicio' as nombre, 'SOL' as prefijo, 1 as tipo union all select 'Orden de servicio', 'OT', 2
  union all select 'Cotización', 'COT', 4 union all select 'Devolución', 'DEV', 6 union all select 'Requisición', 'REQ', 9) t
where not exists (select 1 from doc_subtipoDocumento s where s.id_tipoDocumento = t.tipo);

-- Estados: el primero (por orden) es el inicial; cancelar exige notas.
insert into doc_estadoTipoDocumento (estadoTipoDocumento, estadoTipoDocumento_codigo, id_tipoDocumento, orden, editaDocumento, observacionesObligatorio, eid, uid, id_usuario_creo, fecha_creo)
select t.nombre, t.codigo, t.tipo, t.orden, t.edita, t.notas, '01', uuid(), 1, now() from (
  select 'Nueva' as nombre, 'NUE' as codigo, 1 as tipo, 1 as orden, 1 as edita, 0 as notas union all select 'Cerrada', 'CER', 1, 8, 0, 0 union all select 'Cancelada', 'CAN', 1, 9, 0, 1
  union all select 'Nueva', 'NUE', 2, 1, 1, 0 union all select 'Programada', 'PRO', 2, 2, 1, 0 union all select 'Aplazada', 'APL', 2, 3, 1, 0
  union all select 'Cerrada', 'CER', 2, 8, 0, 0 union all select 'Cancelada', 'CAN', 2, 9, 0, 1
  union all select 'Nueva', 'NUE', 4, 1, 1, 0 union all select 'Enviada', 'ENV', 4, 2, 1, 0 union all select 'Aprobada', 'APR', 4, 3, 0, 0
  union all select 'Cerrada', 'CER', 4, 8, 0, 0 union all select 'Cancelada', 'CAN', 4, 9, 0, 1
  union all select 'Nueva', 'NUE', 6, 1, 1, 0 union all select 'Nueva', 'NUE', 9, 1, 1, 0) t
where not exists (select 1 from doc_estadoTipoDocumento e where e.id_tipoDocumento = t.tipo and e.estadoTipoDocumento_codigo = t.codigo);

-- El perfil del técnico lleva los documentos a estos estados.
insert into doc_estadoTipoDocumento_perfil (id_estadoTipoDocumento, id_perfil, eid, uid, id_usuario_creo, fecha_creo)
select e.id, 2, '01', uuid(), 1, now() from doc_estadoTipoDocumento e
where e.id_tipoDocumento in (1, 2, 4, 6, 9) and not exists (select 1 from doc_estadoTipoDocumento_perfil p where p.id_estadoTipoDocumento = e.id and p.id_perfil = 2);

insert into doc_prioridadDocumento (prioridadDocumento, prioridadDocumento_codigo, id_tipoDocumento, orden, tiempoRespuesta, eid, uid, id_usuario_creo, fecha_creo)
select t.nombre, t.codigo, t.tipo, t.orden, t.horas, '01', uuid(), 1, now() from (
  select 'Alta' as nombre, 'ALTA' as codigo, 2 as tipo, 1 as orden, 8 as horas union all select 'Normal', 'NORMAL', 2, 2, 48
  union all select 'Alta', 'ALTA', 4, 1, 8 union all select 'Normal', 'NORMAL', 4, 2, 48
  union all select 'Normal', 'NORMAL', 6, 1, 48 union all select 'Normal', 'NORMAL', 9, 1, 48) t
where not exists (select 1 from doc_prioridadDocumento p where p.id_tipoDocumento = t.tipo and p.prioridadDocumento_codigo = t.codigo);

insert into gen_tipoServicio (tipoServicio, eid, uid, id_usuario_creo, fecha_creo)
select 'Mantenimiento correctivo', '01', uuid(), 1, now() from dual where not exists (select 1 from gen_tipoServicio);

-- Flujos: de la solicitud a la OT; de la OT a la requisición y a la devolución; de la cotización a su nueva versión.
insert into doc_flujoDocumento (id_subtipoDocumento_origen, id_subtipoDocumento_destino, id_estadotipoDocumento_origen, flujoDocumento_codigo, eid, uid, id_usuario_creo, fecha_creo)
select o.id, d.id, 0, concat(o.prefijo, '-', d.prefijo), '01', uuid(), 1, now()
from doc_subtipoDocumento o join doc_subtipoDocumento d on (o.id_tipoDocumento, d.id_tipoDocumento) in ((1, 2), (2, 9), (2, 6), (4, 4))
where not exists (select 1 from doc_flujoDocumento f where f.id_subtipoDocumento_origen = o.id and f.id_subtipoDocumento_destino = d.id);

-- Parámetros que leen las páginas móviles.
insert into gen_config (config, modulo, valor, descripcion, eid, uid, id_usuario_creo, fecha_creo)
select t.config, t.modulo, t.valor, t.descripcion, '01', uuid(), 1, now() from (
  select 'SUBTIPO_TIPO_DOCUMENTO_OFERTA_SUPERIOR' as config, 'ots' as modulo, '0' as valor, 'Subtipo de la oferta superior (no se ofrece en la cotización móvil)' as descripcion
  union all select 'SUBTIPO_TIPO_DOCUMENTO_PREOFERTA', 'ots', '0', 'Subtipo de la preoferta (no se ofrece en la cotización móvil)'
  union all select 'SUBTIPO_TIPO_DOCUMENTO_ARRIENDO_DIRECTO', 'ots', '0', 'Subtipo del arriendo directo (no se ofrece en la cotización móvil)'
  union all select 'CotClientesAsociados', 'documentos', '1', 'El asesor queda como contacto del cliente que crea'
  union all select 'pci_ot_mobile_mostrarControlesCompromisos', 'mobile', '1', 'El reporte móvil pide compromisos'
  union all select 'pci_ot_mobile_mostrarControlesRecomendaciones', 'mobile', '1', 'El reporte móvil pide recomendaciones'
  union all select 'formatoOT', 'mobile', '', 'Reporte (rep_reporte) con que se imprimen la OT y la solicitud en el móvil') t
where not exists (select 1 from gen_config c where c.config = t.config and c.modulo = t.modulo);
-- Ese reporte es el formato de documentos de la semilla (reportes/formatos/documento.rdlc): su origen lee el documento del
-- id del enlace (el visor filtra por él): número, cliente, sucursal, estado y motivo.
insert into rep_reporte (reporte, reporte_codigo, esFormato, eid, uid, id_usuario_creo, fecha_creo)
select 'Documento', 'formatos/documento', 1, '01', uuid(), 1, now() from dual
where not exists (select 1 from rep_reporte where reporte_codigo = 'formatos/documento');
insert into rep_origenDato (id_reporte, origenDato, origenDato_codigo, eid, uid, id_usuario_creo, fecha_creo)
select r.id, 'select id, eid, concat(prefijo, ''-'', documento_numero) as documento, tercero_cliente_aux as cliente, sucursal_aux as sucursal, estadoTipoDocumento_aux as estado, motivoServicio as motivo from view_doc_documento',
  'documento', '01', uuid(), 1, now() from rep_reporte r
where r.reporte_codigo = 'formatos/documento' and not exists (select 1 from rep_origenDato o where o.id_reporte = r.id);
update gen_config set valor = (select cast(min(id) as char) from rep_reporte where reporte_codigo = 'formatos/documento') where config = 'formatoOT' and modulo = 'mobile' and valor = '';

-- Naturalezas de tercero que pide el cliente nuevo del móvil.
insert into ter_naturalezaTercero (naturalezaTercero, eid, uid, id_usuario_creo, fecha_creo)
select t.nombre, '01', uuid(), 1, now() from (select 'Persona natural' as nombre union all select 'Persona jurídica') t
where not exists (select 1 from ter_naturalezaTercero n where n.naturalezaTercero = t.nombre);
