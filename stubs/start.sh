#!/usr/bin/env bash
# Starts the SQL Server stand-in (stubs/) on a machine that has the packages the README installs:
# MariaDB with the Northwind sample data, a local Kerberos realm with a ticket for this user (the
# program signs in with Integrated Security), and the stand-in on 127.0.0.1:1433 in the background.
# Returns once the stand-in answers; it can be run again.
set -e
cd "$(dirname "$0")"
realm=STANDIN.LOCAL

service mariadb start >/dev/null
mysql -e "CREATE DATABASE IF NOT EXISTS master"
mysql < northwind.sql

if [ ! -f /var/lib/krb5kdc/principal ]; then
  cat > /etc/krb5.conf <<KRB
[libdefaults]
    default_realm = $realm
    rdns = false
    dns_canonicalize_hostname = false
    dns_lookup_kdc = false
[realms]
    $realm = {
        kdc = 127.0.0.1
    }
[domain_realm]
    localhost = $realm
KRB
  kdb5_util create -s -r $realm -P "$(head -c 24 /dev/urandom | base64)" >/dev/null
  kadmin.local -q "addprinc -randkey MSSQLSvc/localhost" >/dev/null
  kadmin.local -q "addprinc -randkey $(id -un)" >/dev/null
  kadmin.local -q "ktadd -k /etc/krb5kdc/standin.keytab $(id -un)" >/dev/null
fi
service krb5-kdc start >/dev/null
kinit -k -t /etc/krb5kdc/standin.keytab "$(id -un)"

dotnet build -nologo -v q SqlServerStandIn.vbproj >/dev/null
pkill -f SqlServerStandIn.exe || true
nohup mono bin/Debug/net48/SqlServerStandIn.exe >standin.log 2>&1 &
for i in $(seq 50); do
  if (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null; then exit 0; fi
  sleep 0.2
done
echo "SqlServerStandIn did not start: see stubs/standin.log" >&2
exit 1
