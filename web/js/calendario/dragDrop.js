// Mueve una programación (id) a la fecha "yyyy-MM-dd HH:mm" y al técnico con el método EditarProgramacion de la
// página; "ok" recarga el tablero, otro texto es el mensaje del cruce o del permiso.
function s_editarProgramacion(id, fecha, tecnico) {
    var x = new XMLHttpRequest();
    x.open('POST', window.location.pathname + '/EditarProgramacion', true);
    x.setRequestHeader('Content-Type', 'application/json; charset=utf-8');
    x.onreadystatechange = function () {
        if (x.readyState !== 4) return;
        var r = x.status === 200 ? JSON.parse(x.responseText).d : x.statusText;
        if (r === 'ok') __doPostBack('', ''); else alert(r.replace(/<br\/>/g, '\n'));
    };
    x.send(JSON.stringify({ p_int_idProgramacion: id, p_str_Fecha: fecha, p_int_tecnico: tecnico }));
}
