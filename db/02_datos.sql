-- Datos que necesita una instalación nueva: la empresa 01, el perfil y el usuario Superadministrador
-- (usuario admin, contraseña Samm2026), los parámetros de gen_config y las funcionalidades registradas.

insert into gen_empresa (codigo, empresa, eid, uid, id_usuario_creo, fecha_creo) values ('01', 'Empresa principal', '01', uuid(), 1, now());

insert into seg_perfil (id, perfil, eid, uid, id_usuario_creo, fecha_creo) values (1, 'Superadministrador', '01', uuid(), 1, now());

insert into seg_usuario (id, usuario, clave, nombre, email, id_perfil, cambiarClave, eid, uid, id_usuario_creo, fecha_creo)
values (1, 'admin', 'YA4uV5kCTjPzZvAw+9O9nz3lhXbq1s/ou2MPBlaue0Q=', 'Superadministrador', 'admin@samm.local', 1, 0, '01', uuid(), 1, now());

insert into gen_config (config, modulo, valor, descripcion, eid, uid, id_usuario_creo, fecha_creo) values
('tiempoSesion', 'seguridad', '60', 'Minutos de duración de la sesión', '01', uuid(), 1, now()),
('logServicios', 'seguridad', '', 'Servicios cuyos llamados se registran en plantillas/logs', '01', uuid(), 1, now()),
('Correo', 'otros', 'samm@samm.local', 'Remitente de los correos', '01', uuid(), 1, now()),
('correoSoporte', 'otros', 'soporte@samm.local', 'Copia oculta de los correos al soporte', '01', uuid(), 1, now()),
('BuzonMNVC', 'otros', '', 'URL del sitio MVC enlazado (vacío: ninguno)', '01', uuid(), 1, now()),
('versionbd', 'general', '7.1', 'Versión de la base de datos', '01', uuid(), 1, now()),
('textoAvisoCookies', 'general', '', 'Archivo con el aviso de cookies del ingreso (vacío: sin aviso)', '01', uuid(), 1, now());

-- id 1: sitio enlazado (perfil_funcionalidad con su URL); 2 en adelante: pantallas del menú.
insert into gui_funcionalidad (id, nombre, nombreControl, url, id_tipoFuncionalidad, orden, eid, uid, id_usuario_creo, fecha_creo) values
(1, 'Sitio enlazado', 'sitio', '', 0, 0, '01', uuid(), 1, now()),
(2, 'Inicio', 'inicio', '~/forms/general/inicio.aspx', 1, 1, '01', uuid(), 1, now()),
(3, 'Cambiar contraseña', 'cambiarClave', '~/forms/general/cambiarClave.aspx', 1, 2, '01', uuid(), 1, now());

insert into seg_perfil_funcionalidad (id_perfil, id_funcionalidad, perfil_funcionalidad, acciones, eid, uid, id_usuario_creo, fecha_creo)
select 1, id, '', 'crear,editar,eliminar,imprimir,exportar,buscar,compartir,duplicar,adjuntarArchivo,ajustarCronograma,PuedeLegalizar,importarOptAtbDpt', '01', uuid(), 1, now() from gui_funcionalidad where id > 1;
