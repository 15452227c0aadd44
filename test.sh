#!/bin/bash
# Installs what the four programs need (Debian 12, as root), builds every part and runs every test
# under Xvfb, with the services the tests talk to.
set -euo pipefail
cd "$(dirname "$0")"
export DEBIAN_FRONTEND=noninteractive MONO_IOMAP=all
packages="mono-complete xvfb xauth curl mariadb-server mono-fastcgi-server4 nginx-light cups printer-driver-cups-pdf"
dpkg -s $packages >/dev/null 2>&1 || { apt-get update && apt-get install -y $packages; }

dotnet build Enterprise.slnx
bash 002_SingSong/setup.sh
bash 003_multithreaded/serve.sh
bash 004_vbPrintTest/printer.sh

log=$(mktemp)
status=0
run() { # run TESTS.dll [runner options]: one test assembly, in its own folder
  (cd "$(dirname "$1")" && xvfb-run -a mono xunit.console.exe "$(basename "$1")" -noappdomain -parallel none "${@:2}") 2>&1 | tee -a "$log" || status=1
}
for tests in */tests/bin/Debug/net48/*.Tests.dll; do
  run "$tests" -notrait Process=Own
done
# The tests that end the program or change what it starts with, each in a process of its own.
run 002_SingSong/tests/bin/Debug/net48/SingSong.Tests.dll -trait Process=Own
run 004_vbPrintTest/tests/bin/Debug/net48/vbPrintTest.Tests.dll -trait Process=Own
awk -F'[:,]' '/Total: /{ total += $2; failed += $4 + $6 } END { print total - failed " passed, " failed " failed" }' "$log"
rm -f "$log"
exit $status
