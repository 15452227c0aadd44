#!/bin/bash
# What installing Invoice Manager sets up on this machine: MariaDB with the InvoiceManager database,
# the SQL Server replacement (stubs/TdsServer) on loopback port 14330, and the registry values that
# frmSearch reads, in Mono's registry. With --start, it then starts the program.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
if ! mariadb -e "SELECT 1" >/dev/null 2>&1; then
  mkdir -p /run/mysqld && chown mysql: /run/mysqld
  (mysqld_safe >/dev/null 2>&1 &)
  for try in $(seq 60); do mariadb -e "SELECT 1" >/dev/null 2>&1 && break; sleep 0.5; done
fi
mariadb < "$here/db/InvoiceManager.sql"

pkill -f "TdsServer.exe 14330" || true
nohup mono "$here/../stubs/TdsServer/bin/Debug/net48/TdsServer.exe" 14330 \
  "Server=localhost;Database=InvoiceManager;User ID=invoices;Password=invoices" >/tmp/TdsServer.log 2>&1 &

key=/etc/mono/registry/LocalMachine/software/norlator/invoicemanager
mkdir -p $key
cat > $key/values.xml <<XML
<values>
  <value name="IsSQLServer" type="int">1</value>
  <value name="DBConnectionString" type="string">Data Source=localhost,14330;Initial Catalog=InvoiceManager;User ID=invoices;Password=invoices</value>
</values>
XML
for try in $(seq 40); do (exec 3<>/dev/tcp/127.0.0.1/14330) 2>/dev/null && break; sleep 0.25; done

if [ "${1:-}" = --start ]; then
  MONO_IOMAP=all exec mono "$here/src/bin/Debug/net48/SingSong.exe"
fi
