#!/usr/bin/env bash
# Startet einen Teil unter Mono (Xvfb oder ein anderes X-Display in DISPLAY):
#   ./start.sh 001|002|003 DATENORDNER [Einstellung=Wert ...]
# Vor dem Start trägt es Speicherort=DATENORDNER/ (und weitere Einstellungen) in die user.config
# des Programms ein, die Mono unter ~/.local/share/<Programm>/<exe>_Url_<sha1 von file://exe>/ führt.
# 001 liest seine Tabellen aus dem Arbeitsordner: es wird im Datenordner gestartet.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
part=$1; data=$(cd "$2" && pwd)/; shift 2
exe=$(ls "$here"/${part}_*/src/bin/*/net48/*.exe | head -n 1)
name=$(basename "$exe" .exe)
ns=$(sed -n 's:.*<RootNamespace>\(.*\)</RootNamespace>.*:\1:p' "$here"/${part}_*/src/*.vbproj)
dir=~/.local/share/$name/$(basename "$exe")_Url_$(printf 'file://%s' "$exe" | sha1sum | cut -c1-40)
mkdir -p "$dir"
cfg=$dir/user.config
if [ ! -f "$cfg" ]; then
  printf '<?xml version="1.0" encoding="utf-8"?>\n<configuration>\n  <configSections>\n    <sectionGroup name="userSettings" type="System.Configuration.UserSettingsGroup, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089">\n      <section name="%s.My.MySettings" type="System.Configuration.ClientSettingsSection, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089" requirePermission="false" />\n    </sectionGroup>\n  </configSections>\n  <userSettings><%s.My.MySettings>\n</%s.My.MySettings></userSettings>\n</configuration>\n' "$ns" "$ns" "$ns" > "$cfg"
fi
for kv in "Speicherort=$data" "$@"; do
  k=${kv%%=*}; v=${kv#*=}
  python3 - "$cfg" "$k" "$v" <<'PY'
import sys, xml.etree.ElementTree as ET
cfg, k, v = sys.argv[1:]
t = ET.parse(cfg); sec = t.getroot().find('userSettings')[0]
s = next((s for s in sec.findall('setting') if s.get('name') == k), None)
if s is None:
    s = ET.SubElement(sec, 'setting', name=k, serializeAs='String'); ET.SubElement(s, 'value')
s.find('value').text = v
t.write(cfg, encoding='utf-8', xml_declaration=True)
PY
done
# Der Designer liest schon vor dem Laden der Einstellungen aus c:\temp\ (mit MONO_IOMAP: c:/temp/
# im Arbeitsordner): dieser Pfad zeigt auf den Datenordner selbst.
mkdir -p "$data/c:"; [ -e "$data/c:/temp" ] || ln -s .. "$data/c:/temp"
cd "$data"
MONO_IOMAP=all LANG=de_DE.UTF-8 exec mono "$exe"
