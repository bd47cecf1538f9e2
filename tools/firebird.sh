#!/usr/bin/env bash
# Startet den Firebird-Server (ohne systemd) und setzt das SYSDBA-Kennwort auf den Wert,
# den die Programmeinstellungen (My.Settings.FBPassword) nennen.
set -e
FBPW="${FBPW:-masterkey}"
laeuft() { pgrep -x fbguard >/dev/null || pgrep -f firebird/3.0/bin/firebird >/dev/null; }
# Ein schon laufender Server mit anderem Kennwort (etwa vom Paket gestartet) wird neu gestartet.
if laeuft && echo "select 1 from rdb\$database;" | isql-fb -q -user SYSDBA -password "$FBPW" 127.0.0.1:security.db 2>&1 | grep -q "password are not defined"; then
  pkill -x fbguard || true; pkill -f firebird/3.0/bin/firebird || true; sleep 2
fi
if ! laeuft; then
  # Vor dem Serverstart eingebettet auf die Sicherheitsdatenbank zugreifen (braucht kein altes Kennwort)
  echo "alter user SYSDBA password '$FBPW';" | isql-fb -q -user SYSDBA /var/lib/firebird/3.0/system/security3.fdb
  sed -i "s/^ISC_PASSWORD=.*/ISC_PASSWORD=\"$FBPW\"/" /etc/firebird/3.0/SYSDBA.password
  chown -R firebird:firebird /var/lib/firebird/3.0
  /usr/sbin/fbguard -daemon -forever
  for i in $(seq 1 50); do (echo > /dev/tcp/127.0.0.1/3050) 2>/dev/null && break; sleep 0.2; done
fi
