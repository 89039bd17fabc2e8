/* Firma a mano alzada (control de firma, 052): se dibuja con el ratón o el dedo en el lienzo canvas.cnv_firma;
   save(id) deja la imagen (data:image/png;base64,...) en el campo oculto id antes de enviar. */
(function () {
    function lienzo() { return document.querySelector('canvas.cnv_firma'); }
    function punto(c, e) {
        var r = c.getBoundingClientRect(), t = e.touches ? e.touches[0] : e;
        return { x: t.clientX - r.left, y: t.clientY - r.top };
    }
    function iniciar() {
        var c = lienzo();
        if (!c || c.getAttribute('data-lista')) { return; }
        c.setAttribute('data-lista', '1');
        var ctx = c.getContext('2d'), dibujando = false;
        ctx.lineWidth = 2; ctx.lineCap = 'round'; ctx.strokeStyle = '#000';
        function empezar(e) { dibujando = true; var p = punto(c, e); ctx.beginPath(); ctx.moveTo(p.x, p.y); e.preventDefault(); }
        function mover(e) { if (!dibujando) { return; } var p = punto(c, e); ctx.lineTo(p.x, p.y); ctx.stroke(); c.setAttribute('data-firmado', '1'); e.preventDefault(); }
        function terminar() { dibujando = false; }
        c.addEventListener('mousedown', empezar); c.addEventListener('mousemove', mover); window.addEventListener('mouseup', terminar);
        c.addEventListener('touchstart', empezar); c.addEventListener('touchmove', mover); c.addEventListener('touchend', terminar);
    }
    window.save = function (id) {
        var c = lienzo(), h = document.getElementById(id);
        if (c && h) { h.value = c.getAttribute('data-firmado') ? c.toDataURL('image/png') : ''; }
    };
    window.limpiarFirma = function () {
        var c = lienzo();
        if (c) { c.getContext('2d').clearRect(0, 0, c.width, c.height); c.removeAttribute('data-firmado'); }
    };
    if (document.readyState === 'loading') { document.addEventListener('DOMContentLoaded', iniciar); } else { iniciar(); }
})();
