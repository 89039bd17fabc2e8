// Generador de disponibilidades: la fila del motivo se muestra salvo para la programación de la OT (valor 3).
function mostrarMotivoRBL(idLista, idFila) {
    var fila = document.getElementById(idFila), marcado = document.querySelector('#' + idLista + ' input:checked');
    if (fila) fila.style.display = (marcado && marcado.value === '3') ? 'none' : '';
}
