-- Seguridad y empresa (013, 023, 051): sus pantallas en la página genérica (forms/<módulo>/<tabla>.aspx), con las
-- pestañas (tipo 1 sin url, hijas de la pantalla; controles/<módulo>/<nombreControl>.ascx) y los botones de su barra
-- (fila de comandos tipo 3 con nombreControl = la página; botones tipo 2 sin url que abren controles/<mód>/<nombreControl>.ascx).
-- Cada fila entra sólo si aún no está.
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, orden, eid, uid, id_usuario_creo, fecha_creo)
select p.nombre, p.tabla, p.url, 1, 0, p.orden, '01', uuid(), 1, now() from (
  select 'Cargos' as nombre, 'seg_cargo' as tabla, '~/forms/seg/seg_cargo.aspx' as url, 12 as orden
  union all select 'Perfiles', 'seg_perfil', '~/forms/seg/seg_perfil.aspx', 13
  union all select 'Grupos', 'seg_grupo', '~/forms/seg/seg_grupo.aspx', 14
  union all select 'Empresas', 'gen_empresa', '~/forms/gen/gen_empresa.aspx', 15
  union all select 'Familias', 'gen_familia', '~/forms/gen/gen_familia.aspx', 16
  union all select 'Bodegas', 'gen_bodega', '~/forms/gen/gen_bodega.aspx', 17
  union all select 'Localizaciones', 'gen_localizacion', '~/forms/gen/gen_localizacion.aspx', 18
  union all select 'Días festivos', 'gen_diaFestivo', '~/forms/gen/gen_diaFestivo.aspx', 19
  union all select 'Tipos de servicio', 'gen_tipoServicio', '~/forms/gen/gen_tipoServicio.aspx', 20
  union all select 'Licencias', 'lic_licencia', '~/forms/lic/lic_licencia.aspx', 21
  union all select 'Parámetros de licencia', 'lic_parametro', '~/forms/lic/lic_parametro.aspx', 22) p
where not exists (select 1 from gui_funcionalidad f where f.nombreControl = p.tabla and f.id_tipoFuncionalidad = 1 and f.url <> '');

insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, orden, eid, uid, id_usuario_creo, fecha_creo)
select t.nombre, t.control, '', 1, f.id, t.orden, '01', uuid(), 1, now() from (
  select 'seg_cargo' as pagina, 'Cargo' as nombre, 'seg_cargo' as control, 1 as orden
  union all select 'seg_cargo', 'Correos', 'inc_cargoEnvioCorreo', 2
  union all select 'seg_cargo', 'Imagen', 'inc_imagenCargo', 3
  union all select 'seg_cargo', 'Descuentos', 'inc_descuentos', 4
  union all select 'seg_perfil', 'Perfil', 'seg_perfil', 1
  union all select 'seg_perfil', 'Menú', 'inc_menu', 2
  union all select 'seg_perfil', 'Bloques de inicio', 'inc_bloqueHome', 3
  union all select 'seg_perfil', 'Estados', 'inc_estadosPerfil', 4
  union all select 'seg_grupo', 'Grupo', 'seg_grupo', 1
  union all select 'seg_grupo', 'Usuarios', 'inc_usuariosGrupo', 2
  union all select 'seg_usuario', 'Usuario', 'seg_usuario', 1
  union all select 'seg_usuario', 'Competencias', 'inc_competencias', 2
  union all select 'seg_usuario', 'Contraseña', 'inc_usuarioGenerarClave', 3
  union all select 'seg_usuario', 'Bodegas', 'inc_usuariosBodega', 4
  union all select 'gen_empresa', 'Empresa', 'gen_empresa', 1
  union all select 'gen_empresa', 'Árbol de empresas', 'inc_empresa', 2
  union all select 'gen_zona', 'Árbol de zonas', 'inc_zona', 2
  union all select 'gen_familia', 'Familia', 'gen_familia', 1
  union all select 'gen_familia', 'Árbol de familias', 'inc_familia', 2
  union all select 'gen_familia', 'Fallas configuradas', 'inc_fallasConfiguradas', 3
  union all select 'gen_familia', 'Resumen del catálogo', 'inc_resumenCatalogo', 4
  union all select 'gen_familia', 'Variables configuradas', 'inc_variablesConfiguradas', 5
  union all select 'gen_bodega', 'Bodega', 'gen_bodega', 1
  union all select 'gen_bodega', 'Localizaciones', 'inc_localizacion', 2
  union all select 'gen_bodega', 'Usuarios', 'inc_usuariosBodega', 3
  union all select 'gen_tipoServicio', 'Tipo de servicio', 'gen_tipoServicio', 1
  union all select 'gen_tipoServicio', 'Actividades', 'inc_actividades', 2
  union all select 'lic_licencia', 'Licencia', 'lic_licencia', 1
  union all select 'lic_licencia', 'Parámetros', 'inc_parametros', 2
  union all select 'lic_parametro', 'Parámetro', 'lic_parametro', 1
  union all select 'lic_parametro', 'Elementos del catálogo', 'inc_planMantenimiento', 2) t
join gui_funcionalidad f on f.nombreControl = t.pagina and f.id_tipoFuncionalidad = 1 and f.url <> ''
where not exists (select 1 from gui_funcionalidad h where h.id_padre = f.id and h.nombreControl = t.control and h.id_tipoFuncionalidad = 1);

insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select concat('Barra de ', p.pagina), p.pagina, '', 3, 0, '', 0, '01', uuid(), 1, now() from (
  select 'seg_usuario' as pagina union all select 'gen_zona' union all select 'gen_familia' union all select 'gen_diaFestivo'
  union all select 'lic_licencia' union all select 'gen_empresa') p
where not exists (select 1 from gui_funcionalidad f where f.nombreControl = p.pagina and f.id_tipoFuncionalidad = 3);
-- Logo de la empresa en la barra de empresas: abre formNuevo t=empresa (013 pop_logoEmpresa).
insert into gui_funcionalidad (nombre, nombreControl, url, urlImagen, urlFormulario, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select 'Logo de la empresa', '', '#', 'importar.png', 'gen_empresa', 2, c.id, 'empresa', 1, '01', uuid(), 1, now()
from gui_funcionalidad c where c.nombreControl = 'gen_empresa' and c.id_tipoFuncionalidad = 3
and not exists (select 1 from gui_funcionalidad h where h.id_padre = c.id and h.nombreComando = 'empresa');
insert into gui_funcionalidad (nombre, nombreControl, url, urlImagen, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select b.nombre, b.control, '', b.imagen, 2, c.id, b.comando, b.orden, '01', uuid(), 1, now() from (
  select 'seg_usuario' as pagina, 'Cambiar de empresa' as nombre, 'pop_cambiarEmpresa' as control, 'empresa.png' as imagen, 'cambiarEmpresa' as comando, 1 as orden
  union all select 'seg_usuario', 'Pasar los clientes', 'pop_cambiarClientes', 'clientes.png', 'cambiarClientes', 2
  union all select 'seg_usuario', 'Eliminar preferencias', 'pop_eliminarPreferencia', 'preferencias.png', 'eliminarPreferencia', 3
  union all select 'gen_zona', 'Unificar', 'pop_unificarZona', 'unificar.png', 'unificarZona', 1
  union all select 'gen_familia', 'Unificar', 'pop_unificarFamilia', 'unificar.png', 'unificarFamilia', 1
  union all select 'gen_diaFestivo', 'Motivo', 'pop_motivoFestivo', 'festivo.png', 'motivoFestivo', 1
  union all select 'lic_licencia', 'Generar serial', 'pop_GenerarSerial', 'serial.png', 'generarSerial', 1) b
join gui_funcionalidad c on c.nombreControl = b.pagina and c.id_tipoFuncionalidad = 3
where not exists (select 1 from gui_funcionalidad h where h.id_padre = c.id and h.nombreComando = b.comando);

-- Los correos automáticos que un cargo puede recibir (pestaña de correos del cargo).
insert into gen_envioCorreo (envioCorreo, eid, uid, id_usuario_creo, fecha_creo)
select e.nombre, '01', uuid(), 1, now() from (select 'Orden de trabajo asignada' as nombre union all select 'Documento aprobado') e
where not exists (select 1 from gen_envioCorreo g where g.envioCorreo = e.nombre);
