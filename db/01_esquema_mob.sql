-- Sitio móvil (041, 042, 045, 046).
-- Las notas de cada cambio de estado (Documento.f_str_cambiarEstadoDocumento).
alter table [doc_documento_estadoTipoDocumento] add column if not exists [notas] text;
-- Las páginas crean documentos con su subtipo: el tipo del documento es el de su subtipo.
create trigger if not exists doc_documento_tipoDelSubtipo before insert on [doc_documento] for each row
  set new.id_tipodocumento = case when new.id_tipodocumento = 0 then coalesce((select s.id_tipoDocumento from doc_subtipoDocumento s where s.id = new.id_subtipoDocumento), 0) else new.id_tipodocumento end;
