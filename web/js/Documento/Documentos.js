// Correo del reporte o documento firmado: un destinatario de la lista pasa a los correos alternativos (separados por coma).
function cambiarTexto(txt, correo) {
    if (!txt || !correo) return;
    var l = txt.value === '' ? [] : txt.value.split(',');
    if (l.indexOf(correo) < 0) l.push(correo);
    txt.value = l.join(',');
}
