#!/usr/bin/env bash
# Builds the page, lays out the site folder and starts, all on 127.0.0.1: PostgreSQL (port 5433, a
# new cluster loaded with db/schema.sql and db/sample.sql), the FTP image store (2121), Mono's
# FastCGI server (9000) and nginx (8080). `bash start.sh test` then runs the tests and stops it all.
set -euo pipefail
cd "$(dirname "$0")"
RUN=${EMR_RUN:-/tmp/emr-run}
PG=/usr/lib/postgresql/15/bin

stop() {
    [ -f "$RUN/nginx.pid" ] && nginx -c "$RUN/nginx.conf" -s stop 2>/dev/null || true
    for p in fastcgi ftp; do [ -f "$RUN/$p.pid" ] && kill "$(cat "$RUN/$p.pid")" 2>/dev/null || true; done
    [ -d "$RUN/pg" ] && su postgres -c "$PG/pg_ctl -D $RUN/pg -m fast stop" >/dev/null 2>&1 || true
    sleep 1
}
stop
rm -rf "$RUN" && mkdir -p "$RUN/site/bin" "$RUN/images/templates" && chmod 755 "$RUN"

dotnet build src/App.vbproj -nologo -v q
cp -r src/bin/Debug/net48/. "$RUN/site/bin/" && cp host/web.config "$RUN/site/"
cp db/blank.png "$RUN/images/templates/body.png"

mkdir "$RUN/pg" && chown postgres "$RUN/pg"
su postgres -c "$PG/initdb -D $RUN/pg -A trust -U postgres" >"$RUN/initdb.log"
su postgres -c "$PG/pg_ctl -D $RUN/pg -l $RUN/pg/server.log -w -o '-p 5433 -k $RUN/pg -c listen_addresses=127.0.0.1' start" >/dev/null
psql -q -h 127.0.0.1 -p 5433 -U postgres -c "CREATE USER emr PASSWORD 'emr'" -c "CREATE DATABASE emr OWNER emr"
for f in db/schema.sql db/sample.sql; do psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -p 5433 -U emr -d emr -f "$f"; done

setsid /usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p 2121 -w -d "$RUN/images" -u emr -P emr </dev/null >"$RUN/ftp.log" 2>&1 & echo $! >"$RUN/ftp.pid"
(cd "$RUN/site"; setsid fastcgi-mono-server4 /applications=/:"$RUN/site" /socket=tcp:127.0.0.1:9000 </dev/null >"$RUN/fastcgi.log" 2>&1 & echo $! >"$RUN/fastcgi.pid")
sed "s|RUN/|$RUN/|g" host/nginx.conf >"$RUN/nginx.conf" && nginx -c "$RUN/nginx.conf"

for i in $(seq 60); do curl -sf -o /dev/null http://127.0.0.1:8080/Login.aspx && break; sleep 1; done
TODAY=$(date +%d/%m/%Y)
echo "Site: http://127.0.0.1:8080 (sign-in stand-in: /Login.aspx?UserCode=U01)"
echo "OP: http://127.0.0.1:8080/EMR/EMRIPDynamicPageGeneration.aspx?PageType=GENCONSULT&Pt_No=P001&VisitNo=V001&DoCode=D01&VisitDate=$TODAY&Title=General%20Consultation"
echo "IP: http://127.0.0.1:8080/EMR/EMRIPDynamicPageGeneration.aspx?PageType=IPNOTE&PageAction=ProgressNote&Pt_No=P001&IpNo=IP001&DoCode=D01&AdmitDate=$TODAY&Title=Progress%20Note"

if [ "${1:-}" = test ]; then
    status=0
    dotnet test tests/Tests.vbproj -nologo || status=$?
    stop
    exit $status
fi
