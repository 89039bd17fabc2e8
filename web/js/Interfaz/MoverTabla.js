/* Desplazamiento de tablas de la interfaz. La página de ingreso lo incluye; no usa ninguna función de aquí. */
