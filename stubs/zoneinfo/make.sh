#!/bin/bash
# Stand-in for Windows' time-zone ids: Mono on Linux knows only the IANA ids of /usr/share/zoneinfo, while the
# program names Windows ids ("W. Europe Standard Time"). This writes a zone folder for TZDIR with the system's
# zones plus each Windows id below as a link to its IANA zone, and prints the folder's path.
d=${1:-/tmp/oof-zoneinfo}
rm -rf "$d" && mkdir -p "$d"
for f in /usr/share/zoneinfo/*; do ln -s "$f" "$d/"; done
rm "$d/zone.tab" && cp /usr/share/zoneinfo/zone.tab "$d/zone.tab"
while IFS='=' read -r win iana; do
  ln -s "/usr/share/zoneinfo/$iana" "$d/$win"
  printf 'XX\t+0000+00000\t%s\n' "$win" >> "$d/zone.tab"
done <<'IDS'
W. Europe Standard Time=Europe/Berlin
IDS
echo "$d"
