#!/bin/bash
# Avvia GARBETRO con Mono: compila se serve, poi apre la finestra principale (sotto Xvfb se non c'è un DISPLAY).
ROOT="$(cd "$(dirname "$0")" && pwd)"
BIN="$ROOT/src/bin/Debug"
if [ ! -f "$BIN/GARBETRO.exe" ] || [ -n "$(find "$ROOT/src" "$ROOT/stubs" -newer "$BIN/GARBETRO.exe" -type f -not -path '*/bin/*' -not -path '*/obj/*' | head -1)" ]; then
    dotnet build "$ROOT/src/GARBETRO.vbproj" || exit 1
fi
export LANG=it_IT.UTF-8 MONO_IOMAP=all MONO_BROWSER_ENGINE=webkit PATH="$ROOT/stubs:$PATH"
if [ -z "$DISPLAY" ]; then
    Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
    XVFB=$!
    export DISPLAY=:99
    sleep 1
fi
# Sostituti del servizio versione (porta 8083; versione da annunciare: $1 o GARBETRO_VERSIONE, se no 02.00.05)
# e del server di posta dell'assistenza (porta 2525; messaggi in src/bin/Debug/Posta), fermati all'uscita
for S in VersionService MailServer; do
    [ -f "$ROOT/stubs/$S/bin/$S.exe" ] || dotnet build "$ROOT/stubs/$S/$S.vbproj" || exit 1
done
mono "$ROOT/stubs/VersionService/bin/VersionService.exe" "${1:-${GARBETRO_VERSIONE:-02.00.05}}" 8083 &
SERVIZI=$!
mono "$ROOT/stubs/MailServer/bin/MailServer.exe" "$BIN/Posta" 2525 &
SERVIZI="$SERVIZI $!"
for i in $(seq 50); do (echo >/dev/tcp/127.0.0.1/8083) 2>/dev/null && break; sleep 0.1; done
cd "$BIN"
mono GARBETRO.exe
STATO=$?
kill $SERVIZI
[ -n "$XVFB" ] && kill $XVFB
exit $STATO
