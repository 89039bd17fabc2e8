// Contratos y disponibilidad: funciones de cliente que llaman el cronograma, la visita del contrato, el turno y el
// histórico de estados.

// El elemento de la página por su id (o nombre).
function MM_findObj(n) {
    return document.getElementById(n) || (document.getElementsByName(n).length ? document.getElementsByName(n)[0] : null);
}

// La casilla del encabezado marca o desmarca las de su columna en las n filas de la grilla.
function s_checkTodo(chk, n) { s_marcarColumna(chk, n, false); }

// Total de horas del turno: horómetro final menos inicial; avisa si supera las horas esperadas del equipo.
function calcularDiferencia(idIni, idFin, idTotal, esperadas) {
    var ini = parseFloat((MM_findObj(idIni).value || '0').replace(',', '.'));
    var fin = parseFloat((MM_findObj(idFin).value || '0').replace(',', '.'));
    if (isNaN(ini) || isNaN(fin)) return;
    var total = fin - ini;
    MM_findObj(idTotal).value = total;
    if (esperadas > 0 && total > 24) alert('El turno supera las 24 horas.');
}

// La fecha y hora de un estado no puede ser anterior al inicio del evento (ddMMyyyy y HHmm) ni, si el evento tiene
// duración, posterior a su fin.
function s_validarfechaHoraHistorico(fechaIni, horaIni, fechaFin, horaFin, idFecha, idHora) {
    function valor(f, h) { return f.substr(4, 4) + f.substr(2, 2) + f.substr(0, 2) + h; }
    var partes = (MM_findObj(idFecha).value || '').split('/');
    var hora = (MM_findObj(idHora).value || '').replace(':', '');
    if (partes.length !== 3 || hora.length < 3) return;
    if (hora.length === 3) hora = '0' + hora;
    var dia = ('0' + partes[0]).slice(-2) + ('0' + partes[1]).slice(-2) + partes[2];
    var v = valor(dia, hora);
    if (v < valor(fechaIni, horaIni) || (fechaFin !== '' && v > valor(fechaFin, horaFin))) {
        alert('La fecha del estado está fuera del evento.');
        MM_findObj(idHora).value = '';
    }
}
