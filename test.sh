#!/bin/bash
# Installs what the four programs need (Debian 12, as root), builds every part and runs every test
# under Xvfb, with the services the tests talk to.
set -euo pipefail
cd "$(dirname "$0")"
export DEBIAN_FRONTEND=noninteractive MONO_IOMAP=all
packages="mono-complete xvfb xauth"
dpkg -s $packages >/dev/null 2>&1 || { apt-get update && apt-get install -y $packages; }

dotnet build Enterprise.slnx

log=$(mktemp)
status=0
for tests in */tests/bin/Debug/net48/*.Tests.dll; do
  (cd "$(dirname "$tests")" && xvfb-run -a mono xunit.console.exe "$(basename "$tests")" -noappdomain -parallel none) 2>&1 | tee -a "$log" || status=1
done
awk -F'[:,]' '/Total: /{ total += $2; failed += $4 + $6 } END { print total - failed " passed, " failed " failed" }' "$log"
rm -f "$log"
exit $status
