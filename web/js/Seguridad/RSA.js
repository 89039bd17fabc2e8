/* RSA.js: parte del cifrado RSA del ingreso, que solo se usa cuando existe el archivo de clave de cifrado. */
/* Esta instalación no trae ese archivo, así que validateForm (general.js) no cifra nada. */
