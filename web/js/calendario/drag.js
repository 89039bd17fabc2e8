// Arrastrar los bloques del tablero (div.drag) a una celda con FechaDisponible e id_usuario: al soltar se edita
// la programación (dragDrop.js). bolEnDrag evita que el clic del bloque abra su detalle al soltarlo.
var bolEnDrag = false;
var REDIPS = { drag: {
    init: function () {
        var bloques = document.querySelectorAll('div.drag');
        for (var i = 0; i < bloques.length; i++) {
            bloques[i].setAttribute('draggable', 'true');
            bloques[i].ondragstart = function (e) { bolEnDrag = true; e.dataTransfer.setData('text', this.getAttribute('id_pro')); };
            bloques[i].ondragend = function () { setTimeout(function () { bolEnDrag = false; }, 0); };
        }
        var celdas = document.querySelectorAll('td[FechaDisponible]');
        for (var j = 0; j < celdas.length; j++) {
            celdas[j].ondragover = function (e) { e.preventDefault(); };
            celdas[j].ondrop = function (e) {
                e.preventDefault();
                s_editarProgramacion(parseInt(e.dataTransfer.getData('text'), 10), this.getAttribute('FechaDisponible'), parseInt(this.getAttribute('id_usuario'), 10));
            };
        }
    }
} };
