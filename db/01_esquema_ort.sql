-- Órdenes de trabajo: los límites de las variables del equipo (cat_atributo) que la pestaña de variables del reporte
-- técnico muestra y comprueba (validarIntervaloAtributo).
alter table [cat_atributo] add column [valorMinimo] varchar(50) null, add column [valorMaximo] varchar(50) null;

-- Las búsquedas de OT (010 pop_busquedaOtReportar, busquedaOT) filtran view_doc_documento_ot por los nombres
-- doc_documento_ot_* (número, prefijo, fecha, cliente, subtipo y código del estado): se agregan a la vista que haya,
-- leyendo su definición, si aún no los tiene.
set @v = (select view_definition from information_schema.views where table_schema = database() and table_name = 'view_doc_documento_ot');
set @v = if(@v is null or exists (select 1 from information_schema.columns where table_schema = database() and table_name = 'view_doc_documento_ot' and column_name = 'doc_documento_ot_documento_numero'), 'do 0',
  concat('create or replace view view_doc_documento_ot as ', insert(@v, locate(' from ', @v), 0, concat(
  ', (select d.documento_numero from doc_documento d where d.id = `t`.`id`) as doc_documento_ot_documento_numero',
  ', (select d.prefijo from doc_documento d where d.id = `t`.`id`) as doc_documento_ot_prefijo',
  ', (select d.fecha_fh from doc_documento d where d.id = `t`.`id`) as doc_documento_ot_fecha_fh',
  ', (select d.id_tercero_cliente from doc_documento d where d.id = `t`.`id`) as doc_documento_ot_id_tercero_cliente',
  ', (select d.id_subtipoDocumento from doc_documento d where d.id = `t`.`id`) as doc_documento_ot_id_subtipoDocumento',
  ', (select e.estadoTipoDocumento_codigo from doc_documento d join doc_estadoTipoDocumento e on e.id = d.id_estadoTipoDocumento where d.id = `t`.`id`) as doc_documento_ot_doc_estadoTipoDocumento__doTipoDocumento_codigo'))));
prepare l_sql from @v;
execute l_sql;
deallocate prepare l_sql;
