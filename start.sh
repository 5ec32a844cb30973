#!/usr/bin/env bash
# Builds the page, creates the database when it is missing, then starts the mail server, Mono's FastCGI server
# and nginx in the background (output and pids under run/), and waits until the page answers on 127.0.0.1:8080.
set -e
cd "$(dirname "$0")"
dotnet build src/App.vbproj -nologo -v q
[ -f src/App_Data/accessreason.db ] || sqlite3 src/App_Data/accessreason.db < src/App_Data/schema.sql
mkdir -p run
for pid in run/*.pid; do [ -f "$pid" ] && kill "$(cat "$pid")" 2>/dev/null || true; done
sleep 1
background() { name=$1; shift; setsid "$@" > "run/$name.log" 2>&1 < /dev/null & echo $! > "run/$name.pid"; }
background smtp /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:2525 -c aiosmtpd.handlers.Mailbox run/mail
background fastcgi fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:9000
background nginx nginx -p "$PWD/" -c nginx.conf
for i in $(seq 120); do
    [ "$(curl -s -o /dev/null -w '%{http_code}' -u jsmith: http://127.0.0.1:8080/passwords/shared/provideaccessreason.aspx)" = 200 ] && exit 0
    sleep 1
done
echo "the page did not answer; see run/*.log" >&2
exit 1
