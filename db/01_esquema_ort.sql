-- Órdenes de trabajo: los límites de las variables del equipo (cat_atributo) que la pestaña de variables del reporte
-- técnico muestra y comprueba (validarIntervaloAtributo).
alter table [cat_atributo] add column [valorMinimo] varchar(50) null, add column [valorMaximo] varchar(50) null;
