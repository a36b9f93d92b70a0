#!/bin/bash
# Active Directory stand-in: OpenLDAP slapd for dc=oof,dc=local on ldap://127.0.0.1:389/ with
# ad.schema and seed.ldif of this folder. Config, database and pid live in $OOF_LDAP_DIR
# (default /tmp/oof-ldap); every start begins with a fresh database. Stop with stop.sh.
set -e
HERE=$(cd "$(dirname "$0")" && pwd)
D=${OOF_LDAP_DIR:-/tmp/oof-ldap}
URI=ldap://127.0.0.1:389/
ROOTDN=cn=admin,dc=oof,dc=local
ROOTPW='Passw0rd!'
"$HERE/stop.sh"
rm -rf "$D"
mkdir -p "$D/db"
cat > "$D/slapd.conf" <<CONF
include /etc/ldap/schema/core.schema
include /etc/ldap/schema/cosine.schema
include /etc/ldap/schema/inetorgperson.schema
include /etc/ldap/schema/dyngroup.schema
include $HERE/ad.schema
modulepath /usr/lib/ldap
moduleload back_mdb
moduleload dynlist
pidfile $D/slapd.pid
access to dn.base="" by * read
access to dn.base="cn=Subschema" by * read
database mdb
suffix "dc=oof,dc=local"
rootdn "$ROOTDN"
rootpw "$ROOTPW"
directory $D/db
maxsize 104857600
index objectClass,sAMAccountName,mail,cn,member eq
# Anonymous read stands in for the Windows logon that calls without credentials use.
access to attrs=userPassword by anonymous auth by * none
access to attrs=altRecipient,deliverAndRedirect by users write by * read
access to * by * read
# memberOf (ad.schema) filled from the member values of class group, also for filters;
# the memberof overlay's own memberOf is operational and Mono's entries don't read it.
overlay dynlist
dynlist-attrset groupOfURLs memberURL member+memberOf@group
CONF
slapd -f "$D/slapd.conf" -h "$URI" || { slaptest -u -f "$D/slapd.conf"; echo "slapd did not start (is $URI taken?)" >&2; exit 1; }
for i in $(seq 50); do
  ldapsearch -x -H "$URI" -s base -b "" namingContexts >/dev/null 2>&1 && break
  sleep 0.2
done
ldapadd -x -H "$URI" -D "$ROOTDN" -w "$ROOTPW" -f "$HERE/seed.ldif" >/dev/null
# the domain name resolves to its domain controller, as in AD (AdController falls back to it: Mono can't read RootDSE)
grep -q '[[:space:]]oof\.local$' /etc/hosts 2>/dev/null || echo '127.0.0.1 oof.local' >> /etc/hosts || echo "add '127.0.0.1 oof.local' to /etc/hosts" >&2
echo "slapd pid $(cat "$D/slapd.pid") on $URI"
