#!/bin/bash
# The page's host on 127.0.0.1: PostgreSQL with the schema and sample data, the FTP store
# (vsftpd), the page under fastcgi-mono-server4, and nginx on port 8080.
#   bash run.sh start   installs what is missing, builds, (re)starts everything
#   bash run.sh test    start, then builds and runs the tests
#   bash run.sh stop
set -e
ROOT="$(cd "$(dirname "$0")" && pwd)"
RUN="$ROOT/.run"
STORE="$RUN/store"
export MONO_IOMAP=all

install() {
    local need=""
    for p in mono-complete mono-fastcgi-server4 nginx-light postgresql vsftpd; do
        dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
    done
    if [ -n "$need" ]; then
        apt-get update -qq
        DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $need >/dev/null
    fi
    [ -f "$ROOT/node_modules/jquery/jquery.js" ] || (cd "$ROOT" && npm ci --no-audit --no-fund)
}

build() {
    dotnet build "$ROOT/src/App.vbproj" -nologo -v:q
    mkdir -p "$ROOT/src/CRM/Temp"
}

stop() {
    for f in nginx fastcgi vsftpd; do
        [ -f "$RUN/$f.pid" ] && kill "$(cat "$RUN/$f.pid")" 2>/dev/null || true
        rm -f "$RUN/$f.pid"
    done
    sleep 1
}

database() {
    pg_lsclusters -h | grep -q '^15 *main' || pg_createcluster 15 main >/dev/null
    pg_lsclusters -h | grep -q '^15 *main.*online' || pg_ctlcluster 15 main start
    su postgres -c "psql -q -v ON_ERROR_STOP=1" <<'SQL'
drop database if exists crm with (force);
do $$ begin if not exists (select from pg_roles where rolname = 'crm') then create role crm login password 'crm'; end if; end $$;
create database crm owner crm;
SQL
    for f in "$ROOT/db/schema.sql" "$ROOT/stubs/data.sql"; do
        PGPASSWORD=crm psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U crm -d crm -f "$f"
    done
}

ftp() {
    rm -rf "$STORE"
    for pt in $(PGPASSWORD=crm psql -tA -h 127.0.0.1 -U crm -d crm -c "select pt_no from patient"); do
        mkdir -p "$STORE/PatientDocs/$pt"
    done
    id crmftp >/dev/null 2>&1 || useradd -M -s /bin/sh crmftp
    usermod -d "$STORE" crmftp
    echo crmftp:crmftp | chpasswd
    chown -R crmftp "$STORE"
    mkdir -p /var/run/vsftpd/empty
    cat > "$RUN/vsftpd.conf" <<CONF
listen=YES
listen_address=127.0.0.1
listen_port=2121
background=NO
anonymous_enable=NO
local_enable=YES
write_enable=YES
local_umask=022
chroot_local_user=YES
allow_writeable_chroot=YES
pasv_enable=YES
pasv_address=127.0.0.1
pasv_min_port=40000
pasv_max_port=40100
secure_chroot_dir=/var/run/vsftpd/empty
pam_service_name=vsftpd
seccomp_sandbox=NO
xferlog_enable=NO
CONF
    vsftpd "$RUN/vsftpd.conf" > "$RUN/vsftpd.log" 2>&1 &
    echo $! > "$RUN/vsftpd.pid"
}

web() {
    fastcgi-mono-server4 /applications=/:"$ROOT/src/" /socket=tcp:127.0.0.1:9000 > "$RUN/fastcgi.log" 2>&1 &
    echo $! > "$RUN/fastcgi.pid"
    mkdir -p "$RUN/nginx"
    cat > "$RUN/nginx.conf" <<CONF
user root;
daemon off;
pid $RUN/nginx/nginx.pid;
error_log $RUN/nginx/error.log;
events { worker_connections 64; }
http {
    include /etc/nginx/mime.types;
    access_log off;
    client_max_body_size 50m;
    client_body_temp_path $RUN/nginx/body;
    fastcgi_temp_path $RUN/nginx/fastcgi;
    proxy_temp_path $RUN/nginx/proxy;
    server {
        listen 127.0.0.1:8080;
        root $ROOT/src;
        location = /jqueryui/js/jquery-1.9.0.js { alias $ROOT/node_modules/jquery/jquery.js; }
        location ^~ /store/ { alias $STORE/; }
        location ~ \.(png|ico|css)\$ { try_files \$uri =404; }
        location / {
            fastcgi_split_path_info ^(.+\.aspx)(/.*)\$;
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO \$fastcgi_path_info;
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:9000;
        }
    }
}
CONF
    nginx -c "$RUN/nginx.conf" > "$RUN/nginx/nginx.log" 2>&1 &
    echo $! > "$RUN/nginx.pid"
    for i in $(seq 1 60); do
        curl -sf -o /dev/null http://127.0.0.1:8080/Login.aspx && return 0
        sleep 1
    done
    echo "the site did not answer; see $RUN/fastcgi.log" >&2
    return 1
}

start() {
    install
    build
    mkdir -p "$RUN"
    stop
    database
    ftp
    web
    echo "Open http://127.0.0.1:8080/CRM/CRMPickupTicket.aspx?ctslno=KH10000002&typ=P"
    echo "(the stand-in sign-in asks for a user code: ADMIN, AGENT1 or AGENT2)"
}

case "$1" in
    start) start ;;
    stop) stop ;;
    test)
        start
        dotnet build "$ROOT/tests/Tests.vbproj" -nologo -v:q
        packages="$(dotnet nuget locals global-packages --list | sed 's/^[^:]*: *//')"
        mono "$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" "$ROOT/tests/bin/Tests.dll" -appdomains required
        ;;
    *) echo "usage: bash run.sh start|stop|test" >&2; exit 2 ;;
esac
