#!/usr/bin/env bash
# Baut alle Teile, die Stand-ins und die Tests (Anlagenvergleich.sln) und führt die Tests unter Mono
# aus; ohne DISPLAY auf einem eigenen Xvfb. Letzte Zeile: "N passed, N failed".
set -u
here=$(cd "$(dirname "$0")" && pwd)
cd "$here"
dotnet build Anlagenvergleich.sln -nologo -v q -clp:ErrorsOnly || exit 1
if [ -z "${DISPLAY:-}" ]; then
  for n in $(seq 97 130); do [ -e /tmp/.X11-unix/X$n ] || [ -e /tmp/.X$n-lock ] || break; done
  Xvfb :$n -screen 0 1400x1000x24 >/dev/null 2>&1 &
  xvfb=$!; export DISPLAY=:$n; sleep 2
fi
export MONO_IOMAP=all LANG=de_DE.UTF-8 HOME=$(mktemp -d)
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe 2>/dev/null || ls /root/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
passed=0; failed=0
for dll in tests/*/bin/Debug/net48/Tests*.dll; do
  log=$(mktemp)
  timeout 900 mono "$runner" "$dll" -parallel none -noshadow -noappdomain > "$log" 2>&1
  out=$(cat "$log"); echo "$out" | grep -v "Gtk-WARNING\|fallback 'C' locale"
  line=$(echo "$out" | grep -E "Total: [0-9]+" | tail -n 1)
  if [ -z "$line" ]; then failed=$((failed + 1)); continue; fi
  t=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/'); e=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
  f=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+).*/\1/'); s=$(echo "$line" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
  passed=$((passed + t - f - s)); failed=$((failed + f + e))
done
[ -n "${xvfb:-}" ] && kill "$xvfb"
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
