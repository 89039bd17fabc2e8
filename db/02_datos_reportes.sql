-- Reportes e inventario: la acción de exportación masiva del árbol de reportes (Seguridad.f_bol_tienePermisoCatalogo
-- "rep_exportemasivo"), dada al Superadministrador, y los decimales de moneda y cantidades (formatoMoneda,
-- formatoDecimales) con que el inventario muestra costos y existencias. Cada fila entra sólo si aún no está.
insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, nombreComando, orden, eid, uid, id_usuario_creo, fecha_creo)
select 'Exportación masiva de reportes', 'rep_exportemasivo', '', 5, 0, 'rep_exportemasivo', 0, '01', uuid(), 1, now() from dual
where not exists (select 1 from gui_funcionalidad where nombreControl = 'rep_exportemasivo');
insert into seg_perfil_funcionalidad (id_perfil, id_funcionalidad, perfil_funcionalidad, acciones, eid, uid, id_usuario_creo, fecha_creo)
select 1, f.id, '', 'rep_exportemasivo', '01', uuid(), 1, now() from gui_funcionalidad f
where f.nombreControl = 'rep_exportemasivo' and not exists (select 1 from seg_perfil_funcionalidad p where p.id_perfil = 1 and p.id_funcionalidad = f.id);

insert into gen_config (config, modulo, valor, descripcion, eid, uid, id_usuario_creo, fecha_creo)
select c.config, 'general', '2', c.descripcion, '01', uuid(), 1, now()
from (select 'formatoMoneda' as config, 'Decimales de los valores en moneda' as descripcion union all
      select 'formatoDecimales', 'Decimales de las cantidades') c
where not exists (select 1 from gen_config g where g.config = c.config and g.modulo = 'general');
