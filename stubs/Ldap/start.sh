#!/usr/bin/env bash
# Stand-in for the Active Directory server the network configurator (002) reads: Debian's slapd
# (apt-get install -y slapd) on 127.0.0.1, with ad.schema and the users and groups of
# directory.ldif, loaded afresh on each start. Prints the address for the domain field of the
# AD login dialog. Stop it with: kill $(cat DIR/slapd.pid)
# Usage: bash stubs/Ldap/start.sh [PORT (default 38900)] [DIR (default /tmp/tordeza-ldap)]
set -euo pipefail
here="$(cd "$(dirname "$0")" && pwd)"
port="${1:-38900}"
dir="${2:-/tmp/tordeza-ldap}"
[ -f "$dir/slapd.pid" ] && kill "$(cat "$dir/slapd.pid")" 2>/dev/null && sleep 1
rm -rf "$dir/db" && mkdir -p "$dir/db"
cat > "$dir/slapd.conf" <<CONF
include /etc/ldap/schema/core.schema
include /etc/ldap/schema/cosine.schema
include /etc/ldap/schema/inetorgperson.schema
include $here/ad.schema
pidfile $dir/slapd.pid
modulepath /usr/lib/ldap
moduleload back_mdb
database mdb
suffix "DC=tordeza,DC=test"
directory $dir/db
CONF
slapadd -q -f "$dir/slapd.conf" -l "$here/directory.ldif"
slapd -f "$dir/slapd.conf" -h "ldap://127.0.0.1:$port/"
echo "127.0.0.1:$port"
