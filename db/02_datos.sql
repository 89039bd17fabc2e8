-- Datos que necesita una instalación nueva: la empresa 01, el perfil y el usuario Superadministrador
-- (usuario admin, contraseña Mant2026), los parámetros de gen_config y las funcionalidades registradas.

insert into gen_empresa (codigo, empresa, eid, uid, id_usuario_creo, fecha_creo) values ('01', 'Empresa principal', '01', uuid(), 1, now());

insert into seg_perfil (id, perfil, eid, uid, id_usuario_creo, fecha_creo) values (1, 'Superadministrador', '01', '00000000-0000-0000-0000-000000000001', 1, now());

insert into seg_usuario (id, usuario, clave, nombre, email, id_perfil, cambiarClave, eid, uid, id_usuario_creo, fecha_creo)
values (1, 'admin', 'l0os5t4TXBAlCUDM7QKrzK2UtOy7kKG7O4EjC+/d+Nw=', 'Superadministrador', 'admin@mantenimiento.local', 1, 0, '01', uuid(), 1, now());

insert into gen_config (config, modulo, valor, descripcion, eid, uid, id_usuario_creo, fecha_creo) values
('tiempoSesion', 'seguridad', '60', 'Minutos de duración de la sesión', '01', uuid(), 1, now()),
('logServicios', 'seguridad', '', 'Servicios cuyos llamados se registran en plantillas/logs', '01', uuid(), 1, now()),
('Correo', 'otros', 'notificaciones@mantenimiento.local', 'Remitente de los correos', '01', uuid(), 1, now()),
('correoSoporte', 'otros', 'soporte@mantenimiento.local', 'Copia oculta de los correos al soporte', '01', uuid(), 1, now()),
('BuzonMNVC', 'otros', '', 'URL del sitio MVC enlazado (vacío: ninguno)', '01', uuid(), 1, now()),
('versionbd', 'general', '7.1', 'Versión de la base de datos', '01', uuid(), 1, now()),
('textoAvisoCookies', 'general', '', 'Archivo con el aviso de cookies del ingreso (vacío: sin aviso)', '01', uuid(), 1, now());

-- id 1: sitio enlazado (perfil_funcionalidad con su URL); 2 en adelante: pantallas del menú.
insert into gui_funcionalidad (id, nombre, nombreControl, url, id_tipoFuncionalidad, orden, eid, uid, id_usuario_creo, fecha_creo) values
(1, 'Sitio enlazado', 'sitio', '', 0, 0, '01', uuid(), 1, now()),
(2, 'Inicio', 'inicio', '~/forms/general/inicio.aspx', 1, 1, '01', uuid(), 1, now()),
(3, 'Cambiar contraseña', 'cambiarClave', '~/forms/general/cambiarClave.aspx', 1, 2, '01', uuid(), 1, now()),
(4, 'Enviar correo', 'enviarMail', '~/forms/general/enviarMail.aspx', 1, 3, '01', uuid(), 1, now()),
(5, 'Consola SQL', 'query', '~/forms/general/query.aspx', 1, 90, '01', uuid(), 1, now()),
(6, 'Claves de configuración', 'keys', '~/forms/sadmin/keys.aspx', 1, 91, '01', uuid(), 1, now());

-- Ventanas que cargan las páginas generales por nombre (acciones, tipo 5): formNuevo, sus popups, la segunda
-- contraseña de keys y la pestaña de preferencias de cambiarClave; y el color de los bloques de inicio
-- (nombreComando = gui_bloqueHome.colorModulo, nombreControl = color CSS).
insert into gui_funcionalidad (id, nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo) values
(7, 'Nuevo registro', 'formNuevo', '~/forms/general/formNuevo.aspx', 5, 0, 'formNuevo', 0, '01', uuid(), 1, now()),
(8, 'Segunda contraseña', 'pop_segundaClave', '~/controles/sadmin/pop_segundaClave.ascx', 5, 6, 'segundaClave', 0, '01', uuid(), 1, now()),
(9, 'Cargar ayuda', 'pop_cargarAyuda', '~/controles/gui/pop_cargarAyuda.ascx', 5, 7, 'ayu', 0, '01', uuid(), 1, now()),
(10, 'Preferencias', 'apariencia', '~/controles/paginainicio/apariencia.ascx', 5, 3, 'preferencias', 0, '01', uuid(), 1, now()),
(11, 'Color azul', '#3a6ea5', '', 0, 0, 'azul', 0, '01', uuid(), 1, now()),
(12, 'Color verde', '#4a8c3c', '', 0, 0, 'verde', 0, '01', uuid(), 1, now());

-- Un perfil sin administración (pruebas de permisos): perfil 2 y su usuario tecnico (contraseña Mant2026), con inicio y cambiarClave.
insert into seg_perfil (id, perfil, eid, uid, id_usuario_creo, fecha_creo) values (2, 'Técnico', '01', uuid(), 1, now());
insert into seg_usuario (id, usuario, clave, nombre, email, id_perfil, cambiarClave, eid, uid, id_usuario_creo, fecha_creo)
values (2, 'tecnico', 'l0os5t4TXBAlCUDM7QKrzK2UtOy7kKG7O4EjC+/d+Nw=', 'Técnico de pruebas', 'tecnico@mantenimiento.local', 2, 0, '01', uuid(), 1, now());
insert into seg_perfil_funcionalidad (id_perfil, id_funcionalidad, perfil_funcionalidad, acciones, eid, uid, id_usuario_creo, fecha_creo)
select 2, id, '', 'buscar', '01', uuid(), 1, now() from gui_funcionalidad where id in (2, 3);

-- Política de contraseñas, API de la aplicación (vacío: cambio local), recordatorios y archivos en carpeta.
insert into gen_config (config, modulo, valor, descripcion, eid, uid, id_usuario_creo, fecha_creo) values
('claveLongitudMinima', 'seguridad', '8', 'Largo mínimo de una contraseña', '01', uuid(), 1, now()),
('claveExigeMayusculas', 'seguridad', '1', 'La contraseña exige mayúscula y minúscula (1)', '01', uuid(), 1, now()),
('claveExigeNumeros', 'seguridad', '1', 'La contraseña exige un número (1)', '01', uuid(), 1, now()),
('claveExigeSimbolos', 'seguridad', '0', 'La contraseña exige un símbolo (1)', '01', uuid(), 1, now()),
('claveExpiraDias', 'seguridad', '0', 'Avisa el cambio obligado de contraseña (1)', '01', uuid(), 1, now()),
('urlAPI', 'general', '', 'URL del API REST de la aplicación (vacío: sin API)', '01', uuid(), 1, now()),
('tokenAPI', 'general', '', 'Token del API REST de la aplicación', '01', uuid(), 1, now()),
('usarRecordatorios', 'documentos', '1', 'Muestra el bloque de recordatorios en inicio (1)', '01', uuid(), 1, now()),
('archivosEnDb', 'general', '0', 'Archivos adjuntos en la base (1) o en carpetas (0)', '01', uuid(), 1, now()),
('archivosEnBD', 'general', '0', 'Archivos adjuntos en la base (1) o en carpetas (0), como lo leen la barra de herramientas, unificar y archivos', '01', uuid(), 1, now());

-- Bloques de la página de inicio: uno genérico (usuarios contados por perfil, buscables por usuario) y los recordatorios.
insert into gui_bloqueHome (id, bloqueHome, nombreControl, urlBusqueda, urlNuevo, colorModulo, filtro, esGenerico, orden, eid, uid, id_usuario_creo, fecha_creo) values
(1, 'Usuarios', 'seg_usuario', '#', '#', 'azul', '', 1, 1, '01', uuid(), 1, now()),
(2, 'Recordatorios', 'recordatorios', '#', '#', 'verde', '', 0, 2, '01', uuid(), 1, now());
insert into gui_detalleBloqueHome (id_bloqueHome, detalleBloqueHome, tipoCampo, tipoBloqueHome, orden, eid, uid, id_usuario_creo, fecha_creo) values
(1, 'id_perfil', 3, 1, 1, '01', uuid(), 1, now()),
(1, 'usuario', 1, 2, 2, '01', uuid(), 1, now());
insert into seg_perfil_bloqueHome (id_perfil, id_bloqueHome, eid, uid, id_usuario_creo, fecha_creo) values
(1, 1, '01', uuid(), 1, now()), (1, 2, '01', uuid(), 1, now()), (2, 1, '01', uuid(), 1, now());

-- Ayudas de las páginas (su archivo se carga por formNuevo.aspx?t=ayu&id=).
insert into gui_ayuda (id, ayuda_codigo, eid, uid, id_usuario_creo, fecha_creo) values (1, '', '01', uuid(), 1, now());

-- Barras de herramientas (029): una fila de comandos por página (tipo 3, nombreControl = nombre de la página) con sus
-- botones (tipo 2: nombreComando; sin url vuelven a la página con AccionBarra "comando|nombreControl", nombreControl
-- es la ventana del módulo que la página abre; con url y urlFormulario abren formNuevo) y separadores (tipo 4).
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select concat('Barra de ', p.pagina), p.pagina, '', 3, 0, '', 0, '01', uuid(), 1, now() from (
  select 'ort_reporteTecnico' as pagina union all select 'frm_ort_departamentoSolicitud' union all select 'ort_motivoCancelacion'
  union all select 'frm_gas_gasto' union all select 'tercero') p;
insert into gui_funcionalidad (nombre, nombreControl, url, urlImagen, urlFormulario, funcionalidad_codigo, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select b.nombre, b.control, b.url, b.imagen, b.formulario, b.codigo, b.tipo, c.id, b.comando, b.orden, '01', uuid(), 1, now() from (
  select 'ort_reporteTecnico' as pagina, 'Archivos' as nombre, '' as control, '#' as url, 'archivos.png' as imagen, 'ort_reporteTecnico' as formulario, '' as codigo, 2 as tipo, 'archivos' as comando, 1 as orden
  union all select 'ort_reporteTecnico', 'sep_firmas', '', '', '', '', '', 4, '', 2
  union all select 'ort_reporteTecnico', 'Firmar', 'pop_firmarReporte', '', 'ort_firmar.jpg', '', 'formatos/reporteTecnico', 2, 'firmar', 3
  union all select 'ort_reporteTecnico', 'Firmar con código', 'pop_firmarReporte', '', 'ort_firmar.jpg', '', 'formatos/reporteTecnico', 2, 'firmarCodigo', 4
  union all select 'frm_ort_departamentoSolicitud', 'Archivos', '', '#', 'archivos.png', 'ort_departamentoSolicitud', '', 2, 'archivos', 1
  union all select 'ort_motivoCancelacion', 'Archivos', '', '#', 'archivos.png', 'ort_motivoCancelacion', '', 2, 'archivos', 1
  union all select 'frm_gas_gasto', 'Archivos', '', '#', 'archivos.png', 'gas_gasto', '', 2, 'archivos', 1
  union all select 'frm_gas_gasto', 'sep_gasto', '', '', '', '', '', 4, '', 2
  union all select 'frm_gas_gasto', 'Aprobar', 'pop_aprobarGasto', '', 'aprobar.png', '', '', 2, 'aprobarGasto', 3
  union all select 'frm_gas_gasto', 'Legalizar', 'pop_legalizar', '', 'legalizar.png', '', '', 2, 'legalizar', 4
  union all select 'frm_gas_gasto', 'Deslegalizar', 'pop_deslegalizar', '', 'deslegalizar.png', '', '', 2, 'deslegalizar', 5
  union all select 'frm_gas_gasto', 'Importar gastos', '', '', 'importar.png', '', '', 2, 'importarGastos', 6
  union all select 'tercero', 'Archivos', '', '#', 'archivos.png', 'ter_tercero', '', 2, 'archivos', 1) b
join gui_funcionalidad c on c.nombreControl = b.pagina and c.id_tipoFuncionalidad = 3;

-- Pantallas de tablas en la página genérica (forms/<módulo>/<tabla>.aspx, nombreControl = tabla). Sus pestañas son filas
-- de tipo 1 sin url con id_padre = la pantalla: la del formulario (nombreControl = tabla) y las de controles/<módulo>/.
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, orden, eid, uid, id_usuario_creo, fecha_creo) values
('Usuarios', 'seg_usuario', '~/forms/seg/seg_usuario.aspx', 1, 10, '01', uuid(), 1, now()),
('Zonas', 'gen_zona', '~/forms/gen/gen_zona.aspx', 1, 11, '01', uuid(), 1, now());
