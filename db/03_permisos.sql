-- Después de todos los db/02_datos*.sql: el perfil 1 (administración) recibe todas las funcionalidades del menú,
-- pestañas y botones que aún no tenga.
insert into seg_perfil_funcionalidad (id_perfil, id_funcionalidad, perfil_funcionalidad, acciones, eid, uid, id_usuario_creo, fecha_creo)
select 1, f.id, '', 'crear,editar,eliminar,imprimir,exportar,buscar,compartir,duplicar,adjuntarArchivo,ajustarCronograma,PuedeLegalizar,importarOptAtbDpt', '01', uuid(), 1, now() from gui_funcionalidad f
where f.id > 1 and f.id_tipoFuncionalidad > 0 and not exists (select 1 from seg_perfil_funcionalidad p where p.id_perfil = 1 and p.id_funcionalidad = f.id);
