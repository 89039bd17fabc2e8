// Variables del equipo (pestaña de variables del reporte técnico): marca el valor que queda fuera de su rango.
function validarIntervaloAtributo(id, maximo, minimo) {
    var txt = document.getElementById(id);
    if (!txt) return true;
    var v = parseFloat(String(txt.value).replace(',', '.'));
    var max = parseFloat(String(maximo).replace(',', '.')), min = parseFloat(String(minimo).replace(',', '.'));
    var fuera = txt.value !== '' && !isNaN(v) && (v > max || v < min);
    txt.style.backgroundColor = fuera ? '#f8d0d0' : '';
    txt.title = fuera ? 'Fuera del rango ' + minimo + ' - ' + maximo : '';
    return !fuera;
}
