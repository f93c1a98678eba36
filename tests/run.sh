#!/usr/bin/env bash
# Builds everything and runs the tests under Mono and Xvfb, with the database replacement started.
set -euo pipefail
cd "$(dirname "$0")/.."
need=""
for p in mono-devel xvfb libgdiplus fonts-ipafont-gothic postgresql poppler-utils poppler-data cups printer-driver-cups-pdf; do
  dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $need >/dev/null
fi
bash stubs/db/start.sh
# CUPS with its PDF printer stands in for a printer (queue PDF, output in ~/PDF).
# Only a live one counts: a killed one can linger as a zombie.
pgrep -x -r R,S,D cupsd >/dev/null || /usr/sbin/cupsd
for i in 1 2 3 4 5; do
  lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null && break
  sleep 1
done
export DISPLAY="${MT1052_DISPLAY:-:99}"
if ! pgrep -f "Xvfb $DISPLAY" >/dev/null; then
  rm -f "/tmp/.X${DISPLAY#:}-lock"  # left by a killed Xvfb
  (Xvfb "$DISPLAY" -screen 0 1280x1024x24 >/dev/null 2>&1 &) ; sleep 2
fi
mkdir -p /tmp/MT1052/CSV /tmp/MT1052/PDF /tmp/MT1052/LOG
dotnet build tests/MT1052.Tests.vbproj -c Release -o tests/bin/out -nologo -v q
# A run that was killed midway may have left its changed settings behind.
cp src/INI/Setting.xml tests/bin/out/INI/Setting.xml
cd tests/bin/out
rm -f results.xml
rc=0
# In a separate AppDomain under Mono the tests now and then crashed in libgdiplus (a double free when a
# font was finalized) or hung once the domain was unloaded; -noappdomain runs them in the runner's own
# domain. timeout bounds a run that hangs all the same.
LANG=ja_JP.UTF-8 MONO_IOMAP=all timeout -k 10 900 mono xunit.console.exe MT1052.Tests.dll -noshadow -noappdomain -xml results.xml -parallel none || rc=$?
[ -f results.xml ] || { echo "the tests ended without results (exit $rc)"; exit 1; }
python3 - <<'PY'
import xml.etree.ElementTree as E
a = E.parse('results.xml').getroot().find('assembly')
print(f"{a.get('passed')} passed, {int(a.get('failed')) + int(a.get('errors', 0))} failed, {a.get('skipped')} skipped")
PY
exit $rc
