-- Órdenes de trabajo: las pantallas del módulo en el menú (reporte técnico, motivos de cancelación y departamentos de
-- solicitud), sus pestañas (las páginas de 006 cargan sus vistas de las hijas de la fila de comandos de la página,
-- tipo 3; el control de pestañas muestra los enlaces de las hijas de la pantalla, tipo 1: van en las dos), las
-- pestañas de la de equipos (hijas de la primera fila inc_equipo), el botón buscar de la barra del reporte (la selección de OT, que abre la búsqueda de OT a reportar), y los estados de
-- las OT (tipo de documento 2) que las reglas de reporte leen por código.
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, orden, eid, uid, id_usuario_creo, fecha_creo) values
('Reportes técnicos', 'ort_reporteTecnico', '~/forms/ort/ort_reporteTecnico.aspx', 1, 20, '01', uuid(), 1, now()),
('Motivos de cancelación', 'ort_motivoCancelacion', '~/forms/ort/ort_motivoCancelacion.aspx', 1, 21, '01', uuid(), 1, now()),
('Departamentos de solicitud', 'ort_departamentoSolicitud', '~/forms/ort/ort_departamentoSolicitud.aspx', 1, 22, '01', uuid(), 1, now());
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select 'Barra de ort_departamentoSolicitud', 'ort_departamentoSolicitud', '', 3, 0, '', 0, '01', uuid(), 1, now() from dual
where not exists (select 1 from gui_funcionalidad where nombreControl = 'ort_departamentoSolicitud' and id_tipoFuncionalidad = 3);
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, orden, eid, uid, id_usuario_creo, fecha_creo)
select t.nombre, t.control, null, 1, c.id, t.orden, '01', uuid(), 1, now() from (
  select 'ort_reporteTecnico' as pagina, 'Reporte' as nombre, 'ort_reporteTecnico' as control, 1 as orden
  union all select 'ort_reporteTecnico', 'Equipos', 'inc_equipo', 2
  union all select 'ort_reporteTecnico', 'Técnicos', 'inc_tecnicos', 3
  union all select 'ort_reporteTecnico', 'Gastos', 'inc_gastos', 4
  union all select 'ort_motivoCancelacion', 'Motivo', 'ort_motivoCancelacion', 1
  union all select 'ort_departamentoSolicitud', 'Departamento', 'ort_departamentoSolicitud', 1) t
join gui_funcionalidad c on c.nombreControl = t.pagina and (c.id_tipoFuncionalidad = 3 or (c.id_tipoFuncionalidad = 1 and c.url like '~/forms/ort/%'));
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, orden, eid, uid, id_usuario_creo, fecha_creo)
select t.nombre, t.control, null, 1, e.id, t.orden, '01', uuid(), 1, now() from (
  select 'Tiempos' as nombre, 'inc_tiempos' as control, 1 as orden
  union all select 'Observaciones', 'inc_observaciones', 2
  union all select 'Variables', 'ort_variables', 3
  union all select 'Pendientes', 'inc_pendientes', 4
  union all select 'Fallas', 'inc_fallas', 5) t
join (select min(id) as id from gui_funcionalidad where nombreControl = 'inc_equipo' and id_tipoFuncionalidad = 1) e;
insert into gui_funcionalidad (nombre, nombreControl, url, urlImagen, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select b.nombre, b.control, '', b.imagen, 2, c.id, b.comando, b.orden, '01', uuid(), 1, now() from (
  select 'Buscar OT' as nombre, 'pop_busquedaOtReportar' as control, 'buscar.gif' as imagen, 'buscar' as comando, 5 as orden) b
join gui_funcionalidad c on c.nombreControl = 'ort_reporteTecnico' and c.id_tipoFuncionalidad = 3;

insert into doc_estadoTipoDocumento (estadoTipoDocumento, estadoTipoDocumento_codigo, id_tipoDocumento, orden, editaDocumento, puedeRegresar, eid, uid, id_usuario_creo, fecha_creo)
select e.nombre, e.codigo, e.tipo, e.orden, e.edita, 0, '01', uuid(), 1, now() from (
  select 'Nueva' as nombre, 'NUE' as codigo, 2 as tipo, 1 as orden, 1 as edita
  union all select 'Programada', 'PRO', 2, 2, 1
  union all select 'En curso', 'CUR', 2, 3, 1
  union all select 'Cerrada', 'CER', 2, 4, 0
  union all select 'Cancelada', 'CAN', 2, 5, 0) e
where not exists (select 1 from doc_estadoTipoDocumento d where d.estadoTipoDocumento_codigo = e.codigo and d.id_tipoDocumento = e.tipo);

-- El formato con que se imprime y firma el reporte técnico (reportes/formatos/reporteTecnico.rdlc).
insert into rep_reporte (reporte, reporte_codigo, esFormato, eid, uid, id_usuario_creo, fecha_creo)
select 'Reporte técnico', 'formatos/reporteTecnico', 1, '01', uuid(), 1, now() from dual
where not exists (select 1 from rep_reporte where reporte_codigo = 'formatos/reporteTecnico');
-- Su funcionalidad (la firma, forms/ort/rep_indicador.aspx?r=<formato>, la pide al perfil), que tiene el técnico (perfil 2): así
-- firma desde el sitio móvil (mob/srv/estado.aspx).
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, eid, uid, id_usuario_creo, fecha_creo)
select 'Formato del reporte técnico', 'formatos/reporteTecnico', '', 5, 0, '01', uuid(), 1, now() from dual
where not exists (select 1 from gui_funcionalidad where nombreControl = 'formatos/reporteTecnico');
update rep_reporte set id_funcionalidad = (select min(id) from gui_funcionalidad where nombreControl = 'formatos/reporteTecnico')
where reporte_codigo = 'formatos/reporteTecnico' and id_funcionalidad = 0;
insert into seg_perfil_funcionalidad (id_perfil, id_funcionalidad, perfil_funcionalidad, acciones, eid, uid, id_usuario_creo, fecha_creo)
select 2, f.id, '', 'imprimir', '01', uuid(), 1, now() from gui_funcionalidad f
where f.nombreControl = 'formatos/reporteTecnico' and not exists (select 1 from seg_perfil_funcionalidad p where p.id_perfil = 2 and p.id_funcionalidad = f.id);

-- La estrategia de correo del reporte técnico firmado (código 5_…, tabla ort_programacion): con ella la firma ofrece
-- enviar el reporte por correo (ort/pop_correoReporte.ascx).
insert into gen_envioCorreo (envioCorreo, envioCorreo_codigo, estrategia, tabla, id_estadoTipoDocumento, id_subtipodocumento, id_reporte, eid, uid, id_usuario_creo, fecha_creo)
select 'Reporte técnico firmado', '5_reporteTecnico', '5', 'ort_programacion', 0, 0, 0, '01', uuid(), 1, now() from dual
where not exists (select 1 from gen_envioCorreo where envioCorreo_codigo = '5_reporteTecnico');
