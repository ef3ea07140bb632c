#!/usr/bin/env bash
# Builds every part and runs the tests under Mono and Xvfb; the last line is "N passed, N failed".
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
if ! dotnet build EldeVo.sln -nologo -v q -clp:ErrorsOnly; then
  echo "0 passed, 1 failed"
  exit 1
fi
runner=$(ls "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
mkdir -p out
xvfb-run -a mono "$runner" tests/*/bin/Debug/*.Tests.dll -noshadow -xml out/tests.xml
python3 - <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse('out/tests.xml').getroot().findall('assembly')
passed = sum(int(x.get('passed', 0)) for x in a)
failed = sum(int(x.get('failed', 0)) + int(x.get('errors', 0)) for x in a)
print(f'{passed} passed, {failed} failed')
sys.exit(1 if failed or not passed else 0)
PY
