/* Funciones de interfaz generales del sitio SAMM (las que llama el código del servidor). */

/* Muestra el bocadillo (#tbl_bocadillo del control bocadillo.ascx, el id que usa el código) junto al puntero con el texto dado. */
function s_mostrarBocadillo(e, texto) {
    var bocadillo = document.getElementById('tbl_bocadillo');
    if (!bocadillo) { return; }
    e = e || window.event;
    var x = 0, y = 0;
    var scrollX = window.pageXOffset || document.documentElement.scrollLeft || 0;
    var scrollY = window.pageYOffset || document.documentElement.scrollTop || 0;
    if (e && (e.clientX || e.clientY)) {
        x = e.clientX + scrollX;
        y = e.clientY + scrollY;
    } else if (e && (e.target || e.srcElement)) {
        /* Sin puntero (p. ej. onfocus): junto al elemento. */
        var r = (e.target || e.srcElement).getBoundingClientRect();
        x = r.left + scrollX;
        y = r.bottom + scrollY;
    }
    bocadillo.innerHTML = texto;
    bocadillo.style.left = (x + 10) + 'px';
    bocadillo.style.top = (y + 10) + 'px';
    bocadillo.style.display = 'block';
}

/* Oculta el elemento de ese id (ocultar('tbl_bocadillo') al salir de un campo con ayuda). */
function ocultar(id) {
    var elemento = document.getElementById(id);
    if (elemento) { elemento.style.display = 'none'; }
}

/* Oculta el bocadillo. */
function ocultar_bocadillo() { ocultar('tbl_bocadillo'); }

/* Llama un servicio REST con XMLHttpRequest. Si es síncrono devuelve el texto de la respuesta. */
function consumirWSRest(url, metodo, datos, asincronico) {
    var xhr = new XMLHttpRequest();
    var asincrono = (asincronico === undefined) ? true : !!asincronico;
    metodo = metodo || 'GET';
    try {
        xhr.open(metodo, url, asincrono);
        if (datos) { xhr.setRequestHeader('Content-Type', 'application/json; charset=utf-8'); }
        xhr.send(datos ? datos : null);
    } catch (ex) {
        return '';
    }
    return asincrono ? xhr : xhr.responseText;
}

/* Validación previa al envío del formulario de ingreso (cifrado del ingreso: solo con archivo de clave). */
function validateForm(formId) {
    return true;
}

function f_str_leerCookie(nombre) {
    var partes = document.cookie ? document.cookie.split(';') : [];
    for (var i = 0; i < partes.length; i++) {
        var par = partes[i].replace(/^\s+/, '');
        if (par.indexOf(nombre + '=') === 0) { return decodeURIComponent(par.substring(nombre.length + 1)); }
    }
    return '';
}

/* Muestra el aviso de cookies (#cookies) mientras no se haya aceptado (cookie samm_cookies). */
function checkUtilizarCookies() {
    var aviso = document.getElementById('cookies');
    if (!aviso) { return; }
    if (f_str_leerCookie('samm_cookies') === '1') {
        aviso.style.display = 'none';
        return;
    }
    if (!document.getElementById('btn_aceptarCookies')) {
        var boton = document.createElement('input');
        boton.type = 'button';
        boton.id = 'btn_aceptarCookies';
        boton.value = 'Aceptar';
        boton.onclick = function () {
            var vence = new Date();
            vence.setFullYear(vence.getFullYear() + 1);
            document.cookie = 'samm_cookies=1; expires=' + vence.toUTCString() + '; path=/';
            aviso.style.display = 'none';
        };
        aviso.appendChild(boton);
    }
    aviso.style.display = 'block';
}

/* Páginas generales: ventana de formNuevo, navegador y teclas numéricas. */
var g_browser = { isNS: !document.all, isIE: !!document.all };

// Abre formNuevo.aspx (nc: formulario o control; t: tipo de ventana; extra: más parámetros "&x=y").
function popup_ventanaNuevo(nc, t, p3, p4, extra) {
    var url = '/forms/general/formNuevo.aspx?nc=' + encodeURIComponent(nc || '-') + (t ? '&t=' + encodeURIComponent(t) : '') + (extra || '');
    window.open(url, 'samm_nuevo', 'width=900,height=600,scrollbars=yes,resizable=yes');
    return false;
}

// Sólo deja escribir dígitos, el separador decimal (si decimales) y el signo (si negativos).
function pulsaNumero(e, id, decimales, negativos, separador) {
    var k = e.which || e.keyCode;
    if (k < 32) return true;
    var c = String.fromCharCode(k);
    if (c >= '0' && c <= '9') return true;
    if (decimales !== false && c === (separador || '.')) return true;
    if (negativos && c === '-') return true;
    return false;
}

// Marca o desmarca, como la casilla del encabezado, las casillas de su columna en las filas de la grilla
// (n filas; columna '1' descartar, '2' agregar). s_checkTodoEnable deja quietas las deshabilitadas.
function s_marcarColumna(chk, n, soloHabilitadas) {
    var celda = chk.parentNode;
    while (celda && celda.tagName !== 'TD' && celda.tagName !== 'TH') celda = celda.parentNode;
    var tabla = celda;
    while (tabla && tabla.tagName !== 'TABLE') tabla = tabla.parentNode;
    if (!celda || !tabla) return;
    for (var i = 1; i < tabla.rows.length && i <= n; i++) {
        var c = tabla.rows[i].cells[celda.cellIndex];
        var cajas = c ? c.getElementsByTagName('input') : [];
        for (var j = 0; j < cajas.length; j++)
            if (cajas[j].type === 'checkbox' && !(soloHabilitadas && cajas[j].disabled)) cajas[j].checked = chk.checked;
    }
}
function s_checkTodoEnable(chk, n, columna) { s_marcarColumna(chk, n, true); }
function s_dosCheckTodo(chk, n, columna) { s_marcarColumna(chk, n, false); }
function s_checkTodo(chk, n, columna) { s_marcarColumna(chk, n, false); }

// Tropicalizar (catálogo): muestra la tabla del modo elegido en la lista (0 porcentaje, 1 histórico).
function mostrarTablaPorc(idLista, idPorc, idHistorico) {
    var marcado = document.querySelector('#' + idLista + ' input:checked');
    var historico = marcado && marcado.value === '1';
    document.getElementById(idPorc).style.display = historico ? 'none' : '';
    document.getElementById(idHistorico).style.display = historico ? '' : 'none';
}

// Componentes del modelo: sugiere el nombre de la posición con las dimensiones X, Y y Z elegidas.
function sugerirNombrePosicion(idX, idY, idZ, idPosicion) {
    var partes = [];
    [idX, idY, idZ].forEach(function (id) {
        var d = document.getElementById(id);
        if (d && d.value !== '0') partes.push(d.options[d.selectedIndex].text);
    });
    document.getElementById(idPosicion).value = partes.join('-');
}

// La ventana de un registro nuevo devuelve su id a la búsqueda que la abrió: lo guarda y llama su función
// (s_busquedaAvanzada_<id de la búsqueda>()), que vuelve a buscar con él elegido.
function capturarNuevoID(id, funcion) {
    window.ultimoNuevoID = id;
    var f = window[String(funcion).replace(/\(\)$/, '')];
    if (typeof f === 'function') f();
}

// Competencias (051): la casilla del título de una columna marca o desmarca las casillas de esa columna en la grilla.
function cambiarEstadoChecksXColumna(idTitulo, idGrilla) {
    s_marcarColumna(document.getElementById(idTitulo), document.getElementById(idGrilla).rows.length, false);
}

// Localizaciones (013): suma las cajas nombradas y deja el total en la etiqueta.
function s_sumarCantidades(ids, idTotal) {
    var total = 0;
    for (var i = 0; i < ids.length; i++) { var v = parseFloat(document.getElementById(ids[i]).value); if (!isNaN(v)) total += v; }
    document.getElementById(idTotal).innerHTML = total;
}
