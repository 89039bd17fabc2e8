-- Catálogos de SQL Server que lee la consola SQL (035 query.aspx, "ver procedimiento", por el sustituto de
-- stubs/SqlServer): sys.sql_modules y sys.objects sobre las rutinas de MariaDB, y OBJECT_NAME. definition es, como en
-- SQL Server, el texto entero: "CREATE PROCEDURE [dbo].[x] @a int" y, tras AS, el cuerpo.
create view if not exists view_sys_sql_modules as
  select r.routine_name as object_id,
    concat('CREATE ', r.routine_type, ' [dbo].[', r.routine_name, ']',
      ifnull(concat(' ', (select group_concat(concat('@', p.parameter_name, ' ', p.dtd_identifier) order by p.ordinal_position separator ', ')
        from information_schema.parameters p where p.specific_schema = r.routine_schema and p.specific_name = r.routine_name and p.ordinal_position > 0)), ''),
      '\nAS\n', r.routine_definition) as definition
  from information_schema.routines r where r.routine_schema = database();
create view if not exists view_sys_objects as
  select r.routine_name as object_id, if(r.routine_type = 'PROCEDURE', 'P', 'FN') as type from information_schema.routines r where r.routine_schema = database();
create function if not exists OBJECT_NAME(p_id varchar(200)) returns varchar(200) deterministic return p_id;
