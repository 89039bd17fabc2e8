#!/bin/bash
# Servicios del sitio, compartidos por ./start y ./test (se carga con "source").
#
#   source tools/servicios.sh
#   srv_configurar <dir corrida> <puerto sitio> <puerto fastcgi> <puerto mariadb> <puerto licencia>
#   srv_compilar [siempre|si_hace_falta]
#   srv_copiar_sitio [carpeta extra que se copia encima del sitio]
#   srv_iniciar_todo            (MariaDB + base sembrada, sustituto de licencias, fastcgi, nginx)
#   srv_detener                 (termina todo lo que arrancó, por los pid guardados en la corrida)
#
# También se puede llamar como programa:
#   tools/servicios.sh iniciar|detener <dir corrida> <sitio> <fastcgi> <mariadb> <licencia>
#
# Todo lo de una corrida vive en su carpeta: site/ (copia de web/), mail/, db/ (datos de MariaDB),
# tmp/ (archivos temporales de ASP.NET de Mono), nginx/, *.pid y *.log.

SRV_REPO="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"

srv_msg() { echo "[servicios] $*" >&2; }
srv_error() { echo "[servicios] ERROR: $*" >&2; }

srv_configurar() {
    if [ $# -ne 5 ]; then
        srv_error "srv_configurar <dir corrida> <puerto sitio> <puerto fastcgi> <puerto mariadb> <puerto licencia>"
        return 2
    fi
    mkdir -p "$1" || return 1
    SRV_RUN="$(cd "$1" && pwd)"
    SRV_PUERTO_SITIO=$2
    SRV_PUERTO_FASTCGI=$3
    SRV_PUERTO_DB=$4
    SRV_PUERTO_LIC=$5
    SRV_SITIO="$SRV_RUN/site"
    SRV_MAIL="$SRV_RUN/mail"
    SRV_DATOS="$SRV_RUN/db"
    SRV_SOCKET="$SRV_DATOS/sock"
    # Un socket Unix no admite rutas largas (108 bytes): si la corrida está muy honda, va a /tmp.
    if [ ${#SRV_SOCKET} -gt 100 ]; then
        SRV_SOCKET="/tmp/mantenimiento-mariadb-$(printf '%s' "$SRV_RUN" | md5sum | cut -c1-12).sock"
    fi
    SRV_LICENCIA_DLL="$SRV_REPO/stubs/licencia/bin/Debug/net10.0/licencia.dll"
    SRV_URL="http://127.0.0.1:$SRV_PUERTO_SITIO"
    SRV_CADENA_DB="Server=127.0.0.1;Port=$SRV_PUERTO_DB;Database=samm;User ID=samm;Password=samm;SslMode=None;AllowUserVariables=true;CharSet=utf8mb4;ConvertZeroDateTime=true"
    export DOTNET_CLI_TELEMETRY_OPTOUT=1 DOTNET_NOLOGO=1 DOTNET_SKIP_FIRST_TIME_EXPERIENCE=1
}

# ---------------------------------------------------------------- compilación

srv_compilar() {
    local modo=${1:-si_hace_falta}
    local marca="$SRV_RUN/.compilado"
    if [ "$modo" != siempre ] && [ -f "$marca" ] && [ -f "$SRV_LICENCIA_DLL" ]; then
        local nuevo
        nuevo=$(cd "$SRV_REPO" && find . \( -path ./.git -o -path ./.run -o -path ./web/bin -o -name obj -o -name bin -o -path ./tests \) -prune -o \
            -type f \( -name '*.vb' -o -name '*.cs' -o -name '*.vbproj' -o -name '*.csproj' -o -name '*.props' -o -name '*.targets' \
            -o -name '*.resx' -o -name '*.sln' -o -name '*.rdlc' -o -name '*.xsd' \) -newer "$marca" -print -quit)
        if [ -z "$nuevo" ]; then
            srv_msg "compilación al día"
            return 0
        fi
    fi
    srv_msg "compilando samm.sln ..."
    (cd "$SRV_REPO" && dotnet build samm.sln -c Debug -nologo -v:q -clp:ErrorsOnly) || { srv_error "falló dotnet build samm.sln"; return 1; }
    if [ ! -f "$SRV_LICENCIA_DLL" ]; then
        (cd "$SRV_REPO" && dotnet build stubs/licencia/licencia.vbproj -c Debug -nologo -v:q -clp:ErrorsOnly) || { srv_error "falló la compilación del sustituto de licencias"; return 1; }
    fi
    touch "$marca"
}

# ---------------------------------------------------------------- sitio

# Reemplazo literal para sed: escapa \ & y el separador |.
srv_sed_literal() { printf '%s' "$1" | sed -e 's/[\\&|]/\\&/g'; }

srv_copiar_sitio() {
    local extra=${1:-}
    mkdir -p "$SRV_SITIO" "$SRV_MAIL" || return 1
    if command -v rsync >/dev/null 2>&1; then
        # Lo que escribe el sitio (adjuntos, ayudas, reportes subidos, logos) sigue de una corrida a otra.
        rsync -a --delete --filter='P /plantillas/' --filter='P /plantillas/logs/***' --filter='P /archivos/***' \
            --filter='P /ayuda/***' --filter='P /reportes/***' --exclude=/images/interfaz/logoEmpresa.png \
            --exclude=/images/reportes/cabecera.jpg "$SRV_REPO/web/" "$SRV_SITIO/" || return 1
        rsync -a --ignore-existing "$SRV_REPO/web/images/" "$SRV_SITIO/images/" || return 1
    else
        cp -a "$SRV_REPO/web/." "$SRV_SITIO/" || return 1
    fi
    if [ -n "$extra" ] && [ -d "$extra" ]; then
        srv_msg "copiando $(basename "$(dirname "$extra")")/$(basename "$extra") sobre el sitio"
        cp -a "$extra/." "$SRV_SITIO/" || return 1
    fi
    mkdir -p "$SRV_SITIO/plantillas/logs"
    if [ -f "$SRV_SITIO/web.config" ]; then
        sed -i \
            -e "s|@DB_PORT@|$(srv_sed_literal "$SRV_PUERTO_DB")|g" \
            -e "s|@LIC_PORT@|$(srv_sed_literal "$SRV_PUERTO_LIC")|g" \
            -e "s|@MAIL_DIR@|$(srv_sed_literal "$SRV_MAIL")|g" \
            "$SRV_SITIO/web.config" || return 1
    else
        srv_error "falta web/web.config"
    fi
}

# ---------------------------------------------------------------- procesos

# ¿Escucha alguien en 127.0.0.1:<puerto>? (ss, sin conectarse: fastcgi anota cada conexión vacía)
srv_escucha() {
    if command -v ss >/dev/null 2>&1; then
        ss -ltnH "( sport = :$1 )" 2>/dev/null | grep -q .
    else
        (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null
    fi
}

# ¿Vive el proceso del pid guardado en <nombre>.pid?
srv_pid_vivo() {
    local f="$SRV_RUN/$1.pid" pid
    [ -f "$f" ] || return 1
    pid=$(cat "$f" 2>/dev/null)
    [ -n "$pid" ] && kill -0 "$pid" 2>/dev/null
}

# Espera hasta <segundos> a que algo escuche en 127.0.0.1:<puerto>; falla si muere <nombre>.
srv_esperar_puerto() {
    local puerto=$1 segundos=$2 nombre=$3 i
    for ((i = 0; i < segundos * 5; i++)); do
        if srv_escucha "$puerto"; then return 0; fi
        if [ -n "$nombre" ] && ! srv_pid_vivo "$nombre"; then
            srv_error "$nombre terminó al arrancar (ver $SRV_RUN/$nombre.log)"
            tail -n 30 "$SRV_RUN/$nombre.log" >&2 2>/dev/null
            return 1
        fi
        sleep 0.2
    done
    srv_error "$nombre no escucha en el puerto $puerto tras $segundos s"
    return 1
}

srv_puerto_ocupado() { srv_escucha "$1"; }

srv_comprobar_puertos() {
    local p ok=0
    for p in "$SRV_PUERTO_SITIO" "$SRV_PUERTO_FASTCGI" "$SRV_PUERTO_DB" "$SRV_PUERTO_LIC"; do
        if srv_puerto_ocupado "$p"; then srv_error "el puerto $p ya está en uso"; ok=1; fi
    done
    return $ok
}

# ---------------------------------------------------------------- MariaDB

srv_mariadb_cli() {
    mariadb --no-defaults --protocol=socket --socket="$SRV_SOCKET" -uroot --default-character-set=utf8mb4 "$@"
}

srv_iniciar_mariadb() {
    if [ ! -d "$SRV_DATOS/mysql" ]; then
        srv_msg "creando la base de datos en $SRV_DATOS"
        rm -rf "$SRV_DATOS" "$SRV_RUN/.sembrada"
        mkdir -p "$SRV_DATOS"
        mariadb-install-db --no-defaults --user=root --datadir="$SRV_DATOS" --auth-root-authentication-method=normal \
            --lower-case-table-names=1 --skip-test-db >"$SRV_RUN/mariadb-install.log" 2>&1 \
            || { srv_error "falló mariadb-install-db (ver $SRV_RUN/mariadb-install.log)"; tail -n 20 "$SRV_RUN/mariadb-install.log" >&2; return 1; }
    fi
    srv_msg "arrancando MariaDB en el puerto $SRV_PUERTO_DB"
    rm -f "$SRV_SOCKET"
    mariadbd --no-defaults --user=root --datadir="$SRV_DATOS" --socket="$SRV_SOCKET" --port="$SRV_PUERTO_DB" \
        --bind-address=127.0.0.1 --sql-mode=MSSQL --character-set-server=utf8mb4 --collation-server=utf8mb4_general_ci \
        --skip-log-bin --log-bin-trust-function-creators=1 --lower-case-table-names=1 \
        --innodb-flush-log-at-trx-commit=2 --pid-file="$SRV_RUN/mariadbd.pidfile" --log-error="$SRV_RUN/mariadb.log" --tmpdir="$SRV_RUN" \
        >>"$SRV_RUN/mariadb.log" 2>&1 </dev/null &
    echo $! >"$SRV_RUN/mariadb.pid"
    local i
    for ((i = 0; i < 300; i++)); do
        if mariadb-admin --no-defaults --protocol=socket --socket="$SRV_SOCKET" -uroot ping >/dev/null 2>&1; then break; fi
        if ! srv_pid_vivo mariadb; then
            srv_error "MariaDB terminó al arrancar (ver $SRV_RUN/mariadb.log)"; tail -n 30 "$SRV_RUN/mariadb.log" >&2; return 1
        fi
        sleep 0.2
    done
    srv_esperar_puerto "$SRV_PUERTO_DB" 60 mariadb || return 1
    [ -f "$SRV_RUN/.sembrada" ] || srv_sembrar_db
}

# Primera vez: base samm, usuario samm y los db/*.sql en orden de nombre.
srv_sembrar_db() {
    srv_msg "creando la base samm y el usuario samm"
    srv_mariadb_cli <<'SQL' || { srv_error "no se pudo crear la base samm"; return 1; }
SET GLOBAL log_bin_trust_function_creators = 1;
DROP DATABASE IF EXISTS samm;
CREATE DATABASE samm CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci;
CREATE USER IF NOT EXISTS 'samm'@'127.0.0.1' IDENTIFIED BY 'samm';
CREATE USER IF NOT EXISTS 'samm'@'localhost' IDENTIFIED BY 'samm';
GRANT ALL PRIVILEGES ON samm.* TO 'samm'@'127.0.0.1';
GRANT ALL PRIVILEGES ON samm.* TO 'samm'@'localhost';
FLUSH PRIVILEGES;
SQL
    local f hay=0
    while IFS= read -r f; do
        [ -n "$f" ] || continue
        hay=1
        srv_msg "cargando db/$(basename "$f")"
        srv_mariadb_cli samm <"$f" || { srv_error "falló la carga de db/$(basename "$f")"; return 1; }
    done < <(find "$SRV_REPO/db" -maxdepth 1 -type f -name '*.sql' 2>/dev/null | LC_ALL=C sort)
    [ $hay = 1 ] || srv_msg "db/ no tiene .sql todavía: base samm vacía"
    touch "$SRV_RUN/.sembrada"
}

# ---------------------------------------------------------------- sustituto de licencias

srv_iniciar_licencia() {
    if [ ! -f "$SRV_LICENCIA_DLL" ]; then srv_error "falta $SRV_LICENCIA_DLL (compilar)"; return 1; fi
    srv_msg "arrancando el sustituto del servidor de licencias en el puerto $SRV_PUERTO_LIC"
    dotnet "$SRV_LICENCIA_DLL" "$SRV_PUERTO_LIC" >"$SRV_RUN/licencia.log" 2>&1 </dev/null &
    echo $! >"$SRV_RUN/licencia.pid"
    srv_esperar_puerto "$SRV_PUERTO_LIC" 60 licencia
}

# ---------------------------------------------------------------- fastcgi-mono-server4

srv_iniciar_fastcgi() {
    srv_msg "arrancando fastcgi-mono-server4 en el puerto $SRV_PUERTO_FASTCGI"
    mkdir -p "$SRV_RUN/tmp"
    # tools/ primero en el PATH: Mono compila el marcado VB con "vbnc" (tools/vbnc -> Roslyn).
    # TMPDIR: los "Temporary ASP.NET Files" de Mono quedan en la corrida.
    env PATH="$SRV_REPO/tools:$PATH" MONO_IOMAP=all TMPDIR="$SRV_RUN/tmp" VBNC_LOG="$SRV_RUN/vbnc.log" \
        fastcgi-mono-server4 /applications=/:"$SRV_SITIO/" /socket=tcp:127.0.0.1:"$SRV_PUERTO_FASTCGI" \
        /logfile="$SRV_RUN/fastcgi-mono.log" /loglevels=Standard \
        >"$SRV_RUN/fastcgi.log" 2>&1 </dev/null &
    echo $! >"$SRV_RUN/fastcgi.pid"
    srv_esperar_puerto "$SRV_PUERTO_FASTCGI" 120 fastcgi
}

# ---------------------------------------------------------------- nginx

srv_iniciar_nginx() {
    local d="$SRV_RUN/nginx"
    mkdir -p "$d/tmp/body" "$d/tmp/fastcgi" "$d/tmp/proxy" "$d/tmp/uwsgi" "$d/tmp/scgi"
    cat >"$d/nginx.conf" <<EOF
# Generado por tools/servicios.sh: nginx delante de fastcgi-mono-server4 para esta corrida.
user root;
worker_processes 2;
pid $SRV_RUN/nginx.pid;
error_log $SRV_RUN/nginx-error.log;
daemon off;
events { worker_connections 256; }
http {
    include /etc/nginx/mime.types;
    default_type application/octet-stream;
    access_log $SRV_RUN/nginx-access.log;
    client_body_temp_path $d/tmp/body;
    fastcgi_temp_path $d/tmp/fastcgi;
    proxy_temp_path $d/tmp/proxy;
    uwsgi_temp_path $d/tmp/uwsgi;
    scgi_temp_path $d/tmp/scgi;
    client_max_body_size 100m;
    sendfile on;
    server {
        listen 127.0.0.1:$SRV_PUERTO_SITIO;
        server_name localhost;
        root $SRV_SITIO;
        index default.aspx index.html;
        # Mono no pone el juego de caracteres en Content-Type: el sitio responde en UTF-8.
        charset utf-8;
        # La primera petición a una página compila su marcado: puede tardar.
        fastcgi_read_timeout 900s;
        fastcgi_send_timeout 900s;
        # Las direcciones absolutas del sitio salen de Request.Url: SERVER_NAME lleva el host de la petición (repetido tras
        # fastcgi_params, Mono toma el último) y SERVER_PORT el puerto.
        location ~ ^/(bin|App_Code|App_Data)/ { return 404; }
        location ~* \.(config|vb|cs|resx|sql)\$ { return 404; }
        location ~* \.(js|css|png|gif|jpe?g|ico|svg|woff2?|ttf|eot|htm|html|txt|xml)\$ {
            try_files \$uri @mono;
        }
        location / {
            fastcgi_pass 127.0.0.1:$SRV_PUERTO_FASTCGI;
            include /etc/nginx/fastcgi_params;
            fastcgi_param SERVER_NAME \$host;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
        }
        location @mono {
            fastcgi_pass 127.0.0.1:$SRV_PUERTO_FASTCGI;
            include /etc/nginx/fastcgi_params;
            fastcgi_param SERVER_NAME \$host;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
        }
    }
}
EOF
    srv_msg "arrancando nginx en $SRV_URL"
    nginx -e "$SRV_RUN/nginx-error.log" -p "$d" -c "$d/nginx.conf" >"$SRV_RUN/nginx.log" 2>&1 </dev/null &
    echo $! >"$SRV_RUN/nginx-main.pid"
    srv_esperar_puerto "$SRV_PUERTO_SITIO" 30 nginx-main
}

# ---------------------------------------------------------------- todo junto

srv_iniciar_todo() {
    srv_comprobar_puertos || return 1
    srv_iniciar_mariadb || return 1
    srv_iniciar_licencia || return 1
    srv_iniciar_fastcgi || return 1
    srv_iniciar_nginx || return 1
}

# Termina un proceso de la corrida por su pid guardado (TERM, y KILL si no acaba).
# Solo si la línea de órdenes del pid es la esperada (un pid viejo pudo pasar a otro proceso).
srv_marca_de() {
    case "$1" in
        mariadb) echo "$SRV_DATOS" ;;
        fastcgi) echo "$SRV_SITIO" ;;
        nginx-main) echo "$SRV_RUN/nginx" ;;
        licencia) echo "licencia.dll" ;;
    esac
}

srv_terminar() {
    local nombre=$1 f="$SRV_RUN/$1.pid" pid i marca
    [ -f "$f" ] || return 0
    pid=$(cat "$f" 2>/dev/null)
    marca=$(srv_marca_de "$nombre")
    if [ -n "$pid" ] && [ -n "$marca" ] && ! tr '\0' ' ' <"/proc/$pid/cmdline" 2>/dev/null | grep -qF -- "$marca"; then
        pid=""
    fi
    if [ -n "$pid" ] && kill -0 "$pid" 2>/dev/null; then
        kill -TERM "$pid" 2>/dev/null
        for ((i = 0; i < 100; i++)); do
            kill -0 "$pid" 2>/dev/null || break
            sleep 0.1
        done
        if kill -0 "$pid" 2>/dev/null; then
            srv_msg "$nombre ($pid) no terminó: KILL"
            kill -KILL "$pid" 2>/dev/null
            # nginx: sus workers son hijos del maestro.
            pkill -KILL -P "$pid" 2>/dev/null
        fi
    fi
    rm -f "$f"
}

srv_detener() {
    [ -n "${SRV_RUN:-}" ] || return 0
    srv_terminar nginx-main
    srv_terminar fastcgi
    srv_terminar licencia
    srv_terminar mariadb
    rm -f "$SRV_RUN/nginx.pid"
    [ "$SRV_SOCKET" = "$SRV_DATOS/sock" ] || rm -f "$SRV_SOCKET"
}

# ---------------------------------------------------------------- como programa

if [ "${BASH_SOURCE[0]}" = "$0" ]; then
    set -u
    accion=${1:-}
    shift || true
    case "$accion" in
        iniciar)
            srv_configurar "$@" || exit 2
            srv_compilar si_hace_falta && srv_copiar_sitio && srv_iniciar_todo || { srv_detener; exit 1; }
            echo "$SRV_URL/forms/publica/login.aspx"
            ;;
        detener)
            srv_configurar "$@" || exit 2
            srv_detener
            ;;
        *)
            echo "uso: $0 iniciar|detener <dir corrida> <puerto sitio> <puerto fastcgi> <puerto mariadb> <puerto licencia>" >&2
            exit 2
            ;;
    esac
fi
