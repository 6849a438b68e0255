#!/bin/bash
# Sets this host's sound scheme to "No sounds", as a Windows user would, for every system event the parts'
# TurnOffSystemSounds checks read: Mono keeps HKEY_CURRENT_USER in files under ~/.mono/registry.
cd "$(dirname "$0")/.."
base="$HOME/.mono/registry/CurrentUser/appevents/schemes/apps/.default"
grep -rhoiE 'Apps\\\.Default\\[^\\]+\\\.Current' --include=*.vb . | cut -d'\' -f3 | tr 'A-Z' 'a-z' | sort -u |
while read -r event; do
  mkdir -p "$base/$event/.current"
  echo '<values><value name="" type="string"/></values>' > "$base/$event/.current/values.xml"
done
