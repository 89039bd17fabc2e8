/* Aviso de cookies: checkUtilizarCookies y la lectura de la cookie samm_cookies están en general.js. */
