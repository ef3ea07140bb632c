#!/usr/bin/env bash
# Builds every part and runs the tests under Mono and Xvfb; the last line is "N passed, N failed".
# Each test project runs with the xunit console runner copied into its output folder, so that, as in
# the host, the running program lies in the folder of the add-ins it loads.
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
if ! dotnet build EldeVo.sln -nologo -v q -clp:ErrorsOnly; then
  echo "0 passed, 1 failed"
  exit 1
fi
bash stubs/PublishToolBatch/install.sh
runner=$(dirname "$(ls "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)")
rm -rf out/tests && mkdir -p out/tests/settings
# Each run starts with no saved user settings (My.Settings), as on a new machine.
export XDG_DATA_HOME="$PWD/out/tests/settings"
xvfb-run -a bash -c '
for dll in tests/*/bin/Debug/*.Tests.dll; do
  dir=$(dirname "$dll")
  cp "$0"/* "$dir"/
  # Its own home: the file dialogs of one test project do not start in the folder another left.
  HOME="$PWD/out/tests/home/$(basename "$dll")" mono "$dir/xunit.console.exe" "$dll" -noappdomain -noshadow -parallel none -xml "out/tests/$(basename "$dll").xml"
done' "$runner"
python3 - <<'PY'
import glob, sys, xml.etree.ElementTree as ET
a = [x for f in glob.glob('out/tests/*.xml') for x in ET.parse(f).getroot().findall('assembly')]
passed = sum(int(x.get('passed', 0)) for x in a)
failed = sum(int(x.get('failed', 0)) + int(x.get('errors', 0)) for x in a)
print(f'{passed} passed, {failed} failed')
sys.exit(1 if failed or not passed else 0)
PY
