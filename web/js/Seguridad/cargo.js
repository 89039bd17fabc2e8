// Imagen del cargo (051 inc_imagenCargo): marcar una imagen desmarca las demás de la lista.
function actualizarRadio(id, total) {
    var radios = document.querySelectorAll("input[type=radio][id$='rdb_cargo']");
    for (var i = 0; i < radios.length; i++) radios[i].checked = (radios[i].id == id);
}
