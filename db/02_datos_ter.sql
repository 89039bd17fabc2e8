-- Terceros y precios: la página de terceros (030) en el menú con la pestaña de su formulario y su barra, la consulta de
-- precios (031), y las piezas del catálogo de 040: la pestaña de terceros de la lista de precio y, en la barra de la
-- página del catálogo, los proveedores del elemento y unificar otros elementos.
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, orden, eid, uid, id_usuario_creo, fecha_creo) values
('Terceros', 'ter_tercero', '~/forms/ter/ter_tercero.aspx', 1, 20, '01', uuid(), 1, now()),
('Consulta de precios', 'consultaPrecio', '~/forms/cat/consultaPrecio.aspx', 1, 21, '01', uuid(), 1, now());
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, orden, eid, uid, id_usuario_creo, fecha_creo)
select 'Tercero', 'ter_tercero', '', 1, id, 1, '01', uuid(), 1, now() from gui_funcionalidad where nombreControl = 'ter_tercero' and url <> '';

-- La barra de la página de terceros se busca por el nombre de la página (ter_tercero); su botón Archivos abre formNuevo t=arc.
update gui_funcionalidad set nombreControl = 'ter_tercero', nombre = 'Barra de ter_tercero' where id_tipoFuncionalidad = 3 and nombreControl = 'tercero';

-- Páginas del catálogo y de las listas de precio (página genérica), si aún no están.
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, orden, eid, uid, id_usuario_creo, fecha_creo)
select p.nombre, p.control, p.url, 1, p.orden, '01', uuid(), 1, now() from (
  select 'Catálogo' as nombre, 'cat_catalogo' as control, '~/forms/cat/cat_catalogo.aspx' as url, 30 as orden
  union all select 'Listas de precio', 'cat_listaPrecio', '~/forms/cat/cat_listaPrecio.aspx', 31) p
where not exists (select 1 from gui_funcionalidad where nombreControl = p.control and url <> '');

-- Pestañas de la lista de precio: su formulario y sus terceros (controles/cat/inc_terceros.ascx).
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, orden, eid, uid, id_usuario_creo, fecha_creo)
select t.nombre, t.control, '', 1, (select min(id) from gui_funcionalidad where nombreControl = 'cat_listaPrecio' and url <> ''), t.orden, '01', uuid(), 1, now() from (
  select 'Lista de precio' as nombre, 'cat_listaPrecio' as control, 1 as orden union all select 'Terceros', 'inc_terceros', 2) t
where not exists (select 1 from gui_funcionalidad where nombreControl = t.control and url = '' and id_tipoFuncionalidad = 1);

-- Barra de la página del catálogo: proveedores del elemento (cat_verProveedor) y unificar otros (pop_unificarOtros), ventanas
-- de controles/cat/ que reciben el elemento elegido.
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select 'Barra de cat_catalogo', 'cat_catalogo', '', 3, 0, '', 0, '01', uuid(), 1, now() from dual
where not exists (select 1 from gui_funcionalidad where nombreControl = 'cat_catalogo' and id_tipoFuncionalidad = 3);
insert into gui_funcionalidad (nombre, nombreControl, url, urlImagen, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select b.nombre, b.control, '', b.imagen, 2, (select min(id) from gui_funcionalidad where nombreControl = 'cat_catalogo' and id_tipoFuncionalidad = 3), b.control, b.orden, '01', uuid(), 1, now() from (
  select 'Proveedores' as nombre, 'cat_verProveedor' as control, 'proveedores.png' as imagen, 10 as orden
  union all select 'Unificar otros', 'pop_unificarOtros', 'unificar.png', 11) b
where not exists (select 1 from gui_funcionalidad where nombreControl = b.control and id_tipoFuncionalidad = 2);

-- Barra de terceros: Cotización abre formNuevo con nc = su urlFormulario (s_cargarNuevo carga controles/formsN/<nc>.ascx):
-- el formulario de un documento nuevo (doc_documento); Imprimir es el botón fijo de la página (formNuevo t=imp).
insert into gui_funcionalidad (nombre, nombreControl, url, urlImagen, urlFormulario, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select 'Cotización', '', '#', 'cotizacion.png', 'doc_documento', 2, id, 'cotizacion', 2, '01', uuid(), 1, now()
from gui_funcionalidad where nombreControl = 'ter_tercero' and id_tipoFuncionalidad = 3;
