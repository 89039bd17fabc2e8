// Deslizador del tablero de programación: el SliderExtender de la página dibuja el suyo; nada más que agregar.
