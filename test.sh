#!/usr/bin/env bash
# Builds every part and runs every test (xunit console runner under Mono in Xvfb) against the
# MariaDB that db/start.sh starts and the service stand-in. Ends with the line "N passed, N failed".
set -e
cd "$(dirname "$0")"
db/start.sh
dotnet build ElreVan.slnx -nologo -v q
packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
(cd stubs/services/bin/Debug/net48 && exec mono ElreVanServices.exe > /tmp/elrevan-services.log 2>&1) &
services=$!
sleep 1
set +e
xvfb-run -a mono "$runner" \
  003_ElreVan/tests/bin/Debug/net48/ElreVan.Tests.dll \
  002_MerchantBLLWPFModelos/tests/bin/Debug/net48/MerchantBLLWPF.Tests.dll "$@" | tee /tmp/elrevan-tests.log
status=${PIPESTATUS[0]}
kill $services 2>/dev/null
set -e
awk '/GRAND TOTAL:/ { printf "%d passed, %d failed\n", $3 - $4 - $5 - $6, $4 + $5 }' /tmp/elrevan-tests.log
exit $status
