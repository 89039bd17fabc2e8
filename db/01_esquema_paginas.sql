-- Catálogos de SQL Server que lee la consola SQL (035 query.aspx, "ver procedimiento", por el sustituto de
-- stubs/SqlServer): sys.sql_modules y sys.objects sobre las rutinas de MariaDB, y OBJECT_NAME.
create view if not exists view_sys_sql_modules as
  select r.routine_name as object_id, r.routine_definition as definition from information_schema.routines r where r.routine_schema = database();
create view if not exists view_sys_objects as
  select r.routine_name as object_id, if(r.routine_type = 'PROCEDURE', 'P', 'FN') as type from information_schema.routines r where r.routine_schema = database();
create function if not exists OBJECT_NAME(p_id varchar(200)) returns varchar(200) deterministic return p_id;
