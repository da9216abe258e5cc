#!/usr/bin/env bash
# Installs what the build and the tests need, builds everything, runs the tests under mono.
# Prints a closing line "N passed, N failed".
set -euo pipefail
cd "$(dirname "$0")"
export DEBIAN_FRONTEND=noninteractive MONO_IOMAP=all
# Debian packages: Mono (runtime and its 4.8 reference assemblies), LibreOffice Writer (Word to PDF).
packages="mono-complete mono-devel libreoffice-writer-nogui"
if ! dpkg -s $packages >/dev/null 2>&1; then
  apt-get update -qq
  apt-get install -y -qq --no-install-recommends $packages >/dev/null
fi
mkdir -p .run
dotnet build Backend.slnx -nologo -v:q -clp:ErrorsOnly
runner=$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472)/xunit.console.exe
set +e
mono "$runner" tests/Backend.Tests/bin/Debug/Backend.Tests.dll -noshadow -parallel none -xml .run/tests.xml | tee .run/tests.log
rc=${PIPESTATUS[0]}
# the SQL Server stand-in the tests started (tests/Backend.Tests/DatabaseFixture.vb)
[ -f .run/standin-tests.pid ] && kill "$(cat .run/standin-tests.pid)" 2>/dev/null
set -e
python3 - <<'PY'
import xml.etree.ElementTree as ET
a = ET.parse('.run/tests.xml').getroot().find('assembly')
total, failed, skipped = int(a.get('total')), int(a.get('failed')) + int(a.get('errors', 0)), int(a.get('skipped'))
print(f"{total - failed - skipped} passed, {failed} failed" + (f", {skipped} skipped" if skipped else ""))
PY
exit $rc
