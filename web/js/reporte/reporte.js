// Tiempos del reporte técnico: la hora final de una fila da su duración en horas desde su inicio ('H:M').
function calcularFechaFinDesdeDuracionTiempo(inicio, idHora, idCantidad) {
    var h = document.getElementById(idHora), c = document.getElementById(idCantidad);
    if (!h || !c) return;
    var i = String(inicio).split(':'), f = String(h.value).split(':');
    var horas = (parseInt(f[0], 10) * 60 + parseInt(f[1] || '0', 10) - parseInt(i[0], 10) * 60 - parseInt(i[1] || '0', 10)) / 60;
    if (!isNaN(horas)) c.value = horas.toFixed(2);
}

// Árbol de actividades: marcar un nodo marca o desmarca sus hijos.
function HandleCheckbox(e) {
    var o = (e || window.event).target || (e || window.event).srcElement;
    if (!o || o.type !== 'checkbox') return;
    var tabla = o.parentNode;
    while (tabla && tabla.tagName !== 'TABLE') tabla = tabla.parentNode;
    var hijos = tabla ? tabla.nextSibling : null;
    while (hijos && hijos.tagName !== 'DIV') hijos = hijos.nextSibling;
    if (hijos) { var l = hijos.getElementsByTagName('input'); for (var k = 0; k < l.length; k++) if (l[k].type === 'checkbox') l[k].checked = o.checked; }
}
