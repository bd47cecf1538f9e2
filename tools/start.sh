#!/usr/bin/env bash
# Startet Firebird, die Stand-ins (Telefonanlage, Webserver des Herstellers, Mailserver,
# xdg-open) und das Programm; Argumente gehen an das Programm (z. B. /auto).
set -e
source "$(dirname "$0")/umgebung.sh"
B=bin/Debug/net48
LAUF=/tmp/YeastarBP-Lauf; mkdir -p "$LAUF/mail" && chmod 777 "$LAUF/mail"
# Telefonanlage: https://127.0.0.1, Port 8088, API-Benutzer "api", Kennwort "api123", 1000 Kontakte
pgrep -f "YeastarStandIn.exe 8088" >/dev/null || { mono "$ROOT/stubs/YeastarStandIn/$B/YeastarStandIn.exe" 8088 api api123 1000 >"$LAUF/anlage.log" 2>&1 & }
# Webserver des Herstellers (updates.vendor.example -> 127.0.0.1:443) mit dem Fernwartungs-Stand-in
grep -q "updates.vendor.example" /etc/hosts || echo "127.0.0.1 updates.vendor.example" >>/etc/hosts
rm -rf "$LAUF/web" && cp -r "$ROOT/stubs/Webserver" "$LAUF/web"
mkdir -p "$LAUF/web/Dateien/Fernwartung" && cp "$ROOT/stubs/Fernwartung/$B/Fernwartung.exe" "$LAUF/web/Dateien/Fernwartung/"
pgrep -f "YeastarStandIn.exe 443" >/dev/null || { mono "$ROOT/stubs/YeastarStandIn/$B/YeastarStandIn.exe" 443 - - 0 "" "$LAUF/web" >"$LAUF/web.log" 2>&1 & }
# Mailserver: jede Mail als Datei in $LAUF/mail
pgrep -x smtp-sink >/dev/null || { /usr/sbin/smtp-sink -u nobody -d "$LAUF/mail/%M" 127.0.0.1:2525 10 & }
# Browser, Dateimanager und PDF-Anzeige: der xdg-open-Stand-in schreibt nach $XDG_OPEN_LOG
export PATH="$ROOT/tools/bin:$PATH" XDG_OPEN_LOG="$LAUF/xdg-open.log"
cd "$ROOT/src/$B"
# "Html zu RTF" sucht C:\temp\pandoc.exe: unter Mono eine Datei genau dieses Namens im Arbeitsordner, Process.Start dazu C:/temp/pandoc.exe
ln -sf /usr/bin/pandoc 'C:\temp\pandoc.exe' && mkdir -p C:/temp && ln -sf /usr/bin/pandoc C:/temp/pandoc.exe
sleep 2
if [ -n "$DISPLAY" ]; then exec mono YeastarBP.exe "$@"; fi
exec xvfb-run -a -s "-screen 0 1280x1024x24" mono YeastarBP.exe "$@"
