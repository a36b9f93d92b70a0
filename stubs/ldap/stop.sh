#!/bin/bash
# Active Directory stand-in: stops the slapd that start.sh started, by its recorded pid.
D=${OOF_LDAP_DIR:-/tmp/oof-ldap}
[ -f "$D/slapd.pid" ] || exit 0
PID=$(cat "$D/slapd.pid")
kill "$PID" 2>/dev/null || exit 0
for i in $(seq 50); do kill -0 "$PID" 2>/dev/null || break; sleep 0.2; done
rm -f "$D/slapd.pid"
