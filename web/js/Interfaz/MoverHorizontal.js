// Tablero de programación: busca un elemento por id o nombre y conserva el desplazamiento del tablero entre
// las actualizaciones parciales de la página.
function MM_findObj(n) {
    return document.getElementById(n) || (document.getElementsByName(n).length ? document.getElementsByName(n)[0] : null);
}

var m_int_scroll = { x: 0, y: 0 };
function setScroll(arg, eje) {
    var p = document.querySelector('.pan_programacion');
    if (!p) return;
    if (arg && arg.get_isPartialLoad && arg.get_isPartialLoad()) {
        if (eje.indexOf('x') >= 0) p.scrollLeft = m_int_scroll.x;
        if (eje.indexOf('y') >= 0) p.scrollTop = m_int_scroll.y;
    }
    p.onscroll = function () { m_int_scroll.x = p.scrollLeft; m_int_scroll.y = p.scrollTop; };
}
