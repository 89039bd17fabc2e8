// Visor de plantillas de listas de chequeo (forms/samm/checkdest.aspx): las funciones que llama la página.
// asignar(clientes): la lista de clientes (ter_tercero) para elegir a quién se asigna la plantilla.
function asignar(clientes) {
    var drp = document.getElementById('drp_clientes');
    if (!drp) return;
    for (var i = 0; i < clientes.length; i++) {
        var o = document.createElement('option');
        o.value = clientes[i].id; o.text = clientes[i].tercero;
        drp.appendChild(o);
    }
}
// menu(plantillas): enlaces a las plantillas PLA (id, lista) para abrir otra en el visor.
function menu(plantillas) {
    var ul = document.getElementById('ul_plantillas');
    if (!ul) return;
    for (var i = 0; i < plantillas.length; i++) {
        var li = document.createElement('li'), a = document.createElement('a');
        a.href = '?id=' + plantillas[i].id; a.textContent = plantillas[i].lista;
        if (plantillas[i].id == globalLista) li.setAttribute('class', 'active');
        li.appendChild(a); ul.appendChild(li);
    }
}
// Abre las opciones de un atributo: la página vuelve a enlazar la plantilla (LinkButton1) y lo deja abierto.
function s_abrirAtributo(id) {
    document.getElementById(gHddAtributo).value = id;
    __doPostBack(gLinkAtributo, '');
    return false;
}
