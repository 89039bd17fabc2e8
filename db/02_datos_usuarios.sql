-- Usuarios (formulario de 007): un cargo y una zona para elegir (el formulario los exige al guardar) y los usuarios
-- de la semilla habilitados, como los cuenta f_int_numerodeSuperAdministradores; el admin con ese cargo y esa zona.
-- Cada fila entra sólo si aún no está.
insert into seg_cargo (cargo, esTecnico, escoordinador, eid, uid, id_usuario_creo, fecha_creo)
select 'Administrador', 0, '0', '01', uuid(), 1, now() from dual where not exists (select 1 from seg_cargo where cargo = 'Administrador');
insert into gen_zona (zona, zona_codigo, eid, uid, id_usuario_creo, fecha_creo)
select 'General', 'GEN', '01', uuid(), 1, now() from dual where not exists (select 1 from gen_zona where zona = 'General');
update seg_usuario set habilitado = 1 where id in (1, 2);
update seg_usuario set id_cargo = (select min(id) from seg_cargo where cargo = 'Administrador'), id_zona = (select min(id) from gen_zona where zona = 'General')
where id = 1 and id_cargo = 0 and id_zona = 0;
