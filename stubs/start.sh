#!/usr/bin/env bash
# Starts the mod manager the way its users run it, with the stand-ins from stubs/: builds it,
# lays out a stand-in game install for each key asked for ("retail", "demo"; both when none is
# named) with the registry value that points at it, points fontconfig at the stand-in font file and
# runs the exe with Mono from the folder that holds mods\.
set -e
top=$(cd "$(dirname "$0")/.." && pwd)
app=$top/src/bin/Debug/net48
reg=$top/src/bin/registry
dotnet build "$top/src/EmpireAtWarMods.vbproj" -nologo -v q
rm -rf "$reg"
for kind in ${@:-retail demo}; do
  game=$top/src/bin/$kind
  if [ ! -e "$game/GameData/sweaw.exe" ]; then
    dotnet build "$top/stubs/game/sweaw.vbproj" -nologo -v q -o "$game/GameData"
    cp -r "$top/stubs/game/GameData/." "$game/GameData/"
  fi
  key="$reg/LocalMachine/software/lucasarts/star wars empire at war"
  [ "$kind" = demo ] && key="$key demo"
  mkdir -p "$key/1.0"
  printf '<values>\n<value name="ExePath"\ntype="string">%s</value>\n</values>\n' \
    "$game\\GameData\\sweaw.exe" > "$key/1.0/values.xml"
done
cd "$app"
FONTCONFIG_FILE=$top/stubs/fonts/fonts.conf MONO_IOMAP=all MONO_REGISTRY_PATH=$reg exec mono EmpireAtWarMods.exe
