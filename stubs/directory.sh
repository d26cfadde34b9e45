#!/bin/sh
# Stand-in for the domain controller's Active Directory: Debian's OpenLDAP slapd on localhost port 389,
# holding what Main_Load reads: the root DSE's dNSHostName and defaultNamingContext, and the DC entry
# CN=<host>,OU=Domain Controllers,DC=example,DC=test with its objectGUID, <host> being `hostname`.
# Usage: stubs/directory.sh start | stop
set -e
dir=/tmp/w2kdcmng-directory
here=$(cd "$(dirname "$0")" && pwd)
host=$(hostname)

if [ -f $dir/slapd.pid ]; then
    kill "$(cat $dir/slapd.pid)" 2>/dev/null || true
    while [ -f $dir/slapd.pid ] && kill -0 "$(cat $dir/slapd.pid)" 2>/dev/null; do sleep 0.1; done
fi
[ "$1" = stop ] && exit 0

rm -rf $dir
mkdir -p $dir/db
cat > $dir/rootdse.ldif <<LDIF
dn:
dNSHostName: $host.example.test
defaultNamingContext: DC=example,DC=test
LDIF
cat > $dir/slapd.conf <<CONF
include /etc/ldap/schema/core.schema
include /etc/ldap/schema/cosine.schema
include /etc/ldap/schema/inetorgperson.schema
include /etc/ldap/schema/nis.schema
include /etc/ldap/schema/msuser.schema
include $here/directory.schema
pidfile $dir/slapd.pid
rootDSE $dir/rootdse.ldif
modulepath /usr/lib/ldap
moduleload back_mdb
database mdb
suffix "DC=example,DC=test"
directory $dir/db
CONF
slapadd -q -f $dir/slapd.conf <<LDIF
dn: DC=example,DC=test
objectClass: organization
objectClass: dcObject
o: example
dc: example

dn: OU=Domain Controllers,DC=example,DC=test
objectClass: organizationalUnit
ou: Domain Controllers

dn: CN=$host,OU=Domain Controllers,DC=example,DC=test
objectClass: computer
cn: $host
sn: $host
instanceType: 4
objectCategory: CN=Computer,CN=Schema,CN=Configuration,DC=example,DC=test
nTSecurityDescriptor:: AQ==
dNSHostName: $host.example.test
objectGUID:: PyUE4E+JQdOaDAMF6CwzAQ==
LDIF
slapd -f $dir/slapd.conf -h ldap://localhost/
for i in $(seq 50); do
    ldapsearch -x -H ldap://localhost/ -b "" -s base >/dev/null 2>&1 && exit 0
    sleep 0.2
done
echo "slapd did not start" >&2
exit 1
