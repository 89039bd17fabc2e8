-- Programación de técnicos (forms/ort/asignarTurnos.aspx): la pantalla en el menú (nombreControl ort_programacion,
-- el nombre con que la página y sus ventanas piden los permisos), la jornada laboral que leen el tablero y los
-- generadores, un cargo técnico con dos técnicos, su disponibilidad de lunes a viernes de la semana en curso (un grupo
-- por técnico), una capacitación no disponible y dos OT nuevas por programar.
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, orden, eid, uid, id_usuario_creo, fecha_creo) values
('Programación de técnicos', 'ort_programacion', '~/forms/ort/asignarTurnos.aspx', 1, 23, '01', uuid(), 1, now());

insert into gen_config (config, modulo, valor, descripcion, eid, uid, id_usuario_creo, fecha_creo) values
('horarioLabural_inicio', 'ordenes', '07:00', 'Primera hora del tablero de programación', '01', uuid(), 1, now()),
('horarioLabural_final', 'ordenes', '18:00', 'Última hora del tablero de programación', '01', uuid(), 1, now()),
('horaInicioLaboral', 'ordenes', '08:00', 'Inicio de la jornada de los técnicos', '01', uuid(), 1, now()),
('horaFinalLaboral', 'ordenes', '17:00', 'Fin de la jornada de los técnicos', '01', uuid(), 1, now()),
('duracionSugeridaProgramacion', 'ordenes', '2', 'Horas sugeridas de una programación nueva', '01', uuid(), 1, now());

insert into seg_cargo (cargo, esTecnico, escoordinador, eid, uid, id_usuario_creo, fecha_creo) values ('Técnico de campo', 1, '0', '01', uuid(), 1, now());
insert into seg_usuario (usuario, clave, nombre, email, id_perfil, cambiarClave, habilitado, id_cargo, id_zona, eid, uid, id_usuario_creo, fecha_creo)
select t.usuario, 'l0os5t4TXBAlCUDM7QKrzK2UtOy7kKG7O4EjC+/d+Nw=', t.nombre, t.email, 2, 0, 1, c.id, ifnull((select min(id) from gen_zona), 0), '01', uuid(), 1, now()
from (select 'cperez' as usuario, 'Carlos Pérez' as nombre, 'cperez@mantenimiento.local' as email union all select 'agomez', 'Ana Gómez', 'agomez@mantenimiento.local') t
join seg_cargo c on c.cargo = 'Técnico de campo';

-- Disponibilidad 8:00-17:00 de lunes a viernes de la semana en curso: la del lunes es la cabeza del grupo.
insert into ort_programacion (id_usuario, id_tipoProgramacion, desde_fh, duracion, hasta_fh, programacion, comentario, eid, uid, id_usuario_creo, fecha_creo)
select u.id, 1, date_add(date_sub(curdate(), interval weekday(curdate()) day), interval 8 hour), 9,
       date_add(date_sub(curdate(), interval weekday(curdate()) day), interval 17 hour), 'Turno diurno', '', '01', uuid(), 1, now()
from seg_usuario u where u.usuario in ('cperez', 'agomez');
insert into ort_programacion (id_usuario, id_tipoProgramacion, desde_fh, duracion, hasta_fh, id_programacion, programacion, comentario, eid, uid, id_usuario_creo, fecha_creo)
select p.id_usuario, 1, date_add(p.desde_fh, interval d.n day), 9, date_add(p.hasta_fh, interval d.n day), p.id, p.programacion, '', '01', uuid(), 1, now()
from ort_programacion p join (select 1 as n union all select 2 union all select 3 union all select 4) d
where p.programacion = 'Turno diurno' and p.id_programacion = 0;
insert into ort_programacion (id_usuario, id_tipoProgramacion, desde_fh, duracion, hasta_fh, programacion, comentario, eid, uid, id_usuario_creo, fecha_creo)
select u.id, 2, date_add(date_sub(curdate(), interval weekday(curdate()) - 2 day), interval 8 hour), 4,
       date_add(date_sub(curdate(), interval weekday(curdate()) - 2 day), interval 12 hour), 'Capacitación', 'Curso de seguridad', '01', uuid(), 1, now()
from seg_usuario u where u.usuario = 'agomez';

insert into doc_documento (documento, documento_numero, prefijo, fecha_fh, fechaSugerida_fh, fechaLimite_fh, motivoServicio, id_tipodocumento, id_subtipoDocumento, id_estadoTipoDocumento, eid, uid, id_usuario_creo, fecha_creo)
select t.documento, t.numero, 'OT', now(), curdate(), date_add(curdate(), interval 7 day), t.motivo, 2,
       (select min(id) from doc_subtipoDocumento where subtipoDocumento_codigo = 'OTC' and id_tipoDocumento = 2),
       (select min(id) from doc_estadoTipoDocumento where estadoTipoDocumento_codigo = 'NUE' and id_tipoDocumento = 2), '01', uuid(), 1, now()
from (select 'Mantenimiento preventivo del compresor' as documento, 501 as numero, 'Revisión trimestral' as motivo
      union all select 'Reparación de la bomba', 502, 'Fuga en el sello') t;
insert into [doc_documento.ot] (id, duracionEstimada, eid, uid, id_usuario_creo, fecha_creo)
select d.id, case d.documento_numero when 501 then 3 else 2 end, '01', uuid(), 1, now() from doc_documento d where d.prefijo = 'OT' and d.documento_numero in (501, 502) and d.id_tipodocumento = 2;

-- El cliente de las dos OT nuevas con su sucursal, como lleva toda OT hecha en el programa (el móvil muestra su cliente al
-- reportarlas y al programarlas).
insert into ter_tercero (tercero, tercero_codigo, tercero_nit, direccion, telefono, email, esCliente, eid, uid, id_usuario_creo, fecha_creo)
values ('Industrias del Valle', 'IVALLE', '900123456', 'Carrera 10 # 20-30', '6015551234', 'mantenimiento@industriasdelvalle.local', 1, '01', uuid(), 1, now());
insert into ter_sucursal (sucursal, sucursal_codigo, id_tercero, Direccion, telefono, paraSoporte, eid, uid, id_usuario_creo, fecha_creo)
select 'Planta principal', 'IVALLE-01', id, direccion, telefono, 1, '01', uuid(), 1, now() from ter_tercero where tercero_codigo = 'IVALLE';
update doc_documento d join ter_sucursal s on s.sucursal_codigo = 'IVALLE-01'
set d.id_tercero_cliente = s.id_tercero, d.id_sucursal = s.id
where d.prefijo = 'OT' and d.documento_numero in (501, 502) and d.id_tipodocumento = 2;
