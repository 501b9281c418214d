#!/usr/bin/env bash
# Starts Debian's OpenLDAP server (slapd) on ldap://127.0.0.1:3389 as the directory that the launcher's log-in
# tries (stand-in for the AD servers that DN2Lkey.FindLDAP lists), loaded from users.ldif beside this file.
# Usage: stubs/ldap/slapd.sh [start|stop]; data and pid under ${LDAP_RUN:-/tmp/nornetix-ldap}.
set -e
here=$(cd "$(dirname "$0")" && pwd); run=${LDAP_RUN:-/tmp/nornetix-ldap}
if [ "${1:-start}" = stop ]; then [ -f "$run/slapd.pid" ] && kill "$(cat "$run/slapd.pid")"; exit 0; fi
ldapsearch -x -H ldap://127.0.0.1:3389 -b dc=nornetix,dc=test -s base >/dev/null 2>&1 && exit 0
rm -rf "$run" && mkdir -p "$run/db"
cat > "$run/ad.schema" <<'S'
attributetype ( 1.2.840.113556.1.4.221 NAME 'sAMAccountName' EQUALITY caseIgnoreMatch SUBSTR caseIgnoreSubstringsMatch SYNTAX 1.3.6.1.4.1.1466.115.121.1.15 SINGLE-VALUE )
S
cat > "$run/slapd.conf" <<C
include /etc/ldap/schema/core.schema
include $run/ad.schema
modulepath /usr/lib/ldap
moduleload back_mdb
pidfile $run/slapd.pid
database mdb
suffix "dc=nornetix,dc=test"
rootdn "cn=admin,dc=nornetix,dc=test"
directory $run/db
access to * by * read
C
slapadd -f "$run/slapd.conf" -l "$here/users.ldif"
slapd -f "$run/slapd.conf" -h ldap://127.0.0.1:3389/
for i in $(seq 50); do ldapsearch -x -H ldap://127.0.0.1:3389 -b dc=nornetix,dc=test -s base >/dev/null 2>&1 && exit 0; sleep 0.1; done
echo "slapd did not start" >&2; exit 1
