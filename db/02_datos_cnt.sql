-- Contratos y disponibilidad: las páginas del menú (contratos y tipos de contrato en la página genérica de tablas, los
-- dos cronogramas, la disponibilidad del equipo, los eventos de disponibilidad y las obras), sus pestañas y la barra de
-- los eventos (histórico de estados). El cronograma lleva el nombre cnt_visitaFija: en él se miran los permisos de editar
-- (correr visitas) y ajustarCronograma. El tipo de contrato de la instalación.
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, orden, eid, uid, id_usuario_creo, fecha_creo) values
('Contratos', 'cnt_contrato', '~/forms/cnt/cnt_contrato.aspx', 1, 40, '01', uuid(), 1, now()),
('Tipos de contrato', 'cnt_tipoContrato', '~/forms/cnt/cnt_tipoContrato.aspx', 1, 41, '01', uuid(), 1, now()),
('Cronograma de mantenimiento', 'cnt_visitaFija', '~/forms/cnt/cnt_cronogramaMantenimiento.aspx', 1, 42, '01', uuid(), 1, now()),
('Cronograma de mantenimiento (ligero)', 'cnt_cronogramaMantenimientoLight', '~/forms/cnt/cnt_cronogramaMantenimientoLight.aspx', 1, 43, '01', uuid(), 1, now()),
('Disponibilidad del equipo', 'dis_disponibilidad', '~/forms/dis/evento.aspx', 1, 44, '01', uuid(), 1, now()),
('Eventos de disponibilidad', 'dis_evento', '~/forms/dis/dis_evento.aspx', 1, 45, '01', uuid(), 1, now()),
('Obras', 'dis_obra', '~/forms/dis/dis_obra.aspx', 1, 46, '01', uuid(), 1, now()),
('Cargar visitas', 'pop_cargarVisitas', '~/forms/general/formNuevo.aspx?t=cgv', 1, 48, '01', uuid(), 1, now());

insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, orden, eid, uid, id_usuario_creo, fecha_creo)
select t.nombre, t.control, '', 1, p.id, t.orden, '01', uuid(), 1, now() from (
  select 'cnt_contrato' as pagina, 'Contrato' as nombre, 'cnt_contrato' as control, 1 as orden
  union all select 'cnt_contrato', 'Visitas', 'inc_detalleVisita', 2
  union all select 'dis_evento', 'Evento', 'dis_evento', 1
  union all select 'dis_evento', 'Detalle', 'inc_detalle', 2
  union all select 'dis_obra', 'Obra', 'dis_obra', 1
  union all select 'dis_obra', 'Cantidades', 'inc_cantidades', 2
  union all select 'dis_obra', 'Equipos', 'inc_equipos', 3) t
join gui_funcionalidad p on p.nombreControl = t.pagina and p.id_tipoFuncionalidad = 1 and p.url <> '';

insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
values ('Barra de dis_evento', 'dis_evento', '', 3, 0, '', 0, '01', uuid(), 1, now());
insert into gui_funcionalidad (nombre, nombreControl, url, urlImagen, urlFormulario, funcionalidad_codigo, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select 'Histórico de estados', 'pop_historicoEstatus', '', 'archivos.png', '', '', 2, c.id, 'historicoEstatus', 1, '01', uuid(), 1, now()
from gui_funcionalidad c where c.nombreControl = 'dis_evento' and c.id_tipoFuncionalidad = 3;

insert into cnt_tipoContrato (tipoContrato, eid, uid, id_usuario_creo, fecha_creo) values ('Mantenimiento preventivo', '01', uuid(), 1, now());

-- La visita del contrato (cnt_contratoDetalleVisita.aspx, sin url: se llega de la pestaña Visitas del contrato) y los
-- tres pasos de su asistente.
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, orden, eid, uid, id_usuario_creo, fecha_creo)
values ('Visita del contrato', 'cnt_contratoDetalleVisita', '', 1, 0, 47, '01', uuid(), 1, now());
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, orden, eid, uid, id_usuario_creo, fecha_creo)
select t.nombre, t.control, '', 1, p.id, t.orden, '01', uuid(), 1, now() from (
  select 'Estrategia' as nombre, 'estrategia' as control, 1 as orden
  union all select 'Equipos', 'buscar', 2
  union all select 'Información', 'informacion', 3) t
join gui_funcionalidad p on p.nombreControl = 'cnt_contratoDetalleVisita' and p.id_tipoFuncionalidad = 1;

-- Horas de la programación de técnicos del cronograma (inicio y fin de la jornada), la hora de corte de los turnos de
-- producción y si las órdenes de las visitas se planean con el procedimiento (0: un ítem por visita).
insert into gen_config (config, modulo, valor, descripcion, eid, uid, id_usuario_creo, fecha_creo) values
('cnt_hora_programacion_devolucion', 'ots', '08:00', 'Hora inicial de la programación de técnicos del cronograma', '01', uuid(), 1, now()),
('cnt_hora_programacion_recepcion', 'ots', '17:00', 'Hora final de la programación de técnicos del cronograma', '01', uuid(), 1, now()),
('horaInicioJornada', 'ots', '08:00', 'Hora de inicio de la jornada (cronograma ligero)', '01', uuid(), 1, now()),
('horaFinJornada', 'ots', '17:00', 'Hora de fin de la jornada (cronograma ligero)', '01', uuid(), 1, now()),
('horaEventoDatosProduccion', 'dis', '06:00', 'Hora de corte de los turnos de producción', '01', uuid(), 1, now()),
('planearOTpreventivaConSP', 'cnt', '0', 'Planear las órdenes de las visitas por orden (1) o por visita (0)', '01', uuid(), 1, now());
