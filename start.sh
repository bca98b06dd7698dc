#!/usr/bin/env bash
# Builds and starts SolsaTix under Mono against the stand-ins in stubs/: the update server on 127.0.0.1:8731,
# a copy of the printers' registry store with the browser stand-in registered, and ServerDataURL pointed at the server.
# Without a DISPLAY it runs under Xvfb, with Debian's trayer as the tray when it is installed.
set -e
[ -n "${DISPLAY:-}" ] || exec xvfb-run -a "$0" "$@"
cd "$(dirname "$0")"
dotnet build stubs/installer -v q -nologo && dotnet build src -v q -nologo

export MONO_IOMAP=all MONO_REGISTRY_PATH="$(mktemp -d)"
cp -r stubs/registry/. "$MONO_REGISTRY_PATH"
key="$MONO_REGISTRY_PATH/LocalMachine/software/classes/applications/iexplore.exe/shell/open/command"
mkdir -p "$key"
printf '<values>\n<value name="" type="string">"%s" %%1</value>\n</values>\n' "$PWD/stubs/browser/browser" > "$key/values.xml"

options=/usr/share/SolsaTix/Options.ini url=http://127.0.0.1:8731/server-data.txt
mkdir -p "${options%/*}" && touch "$options"
if grep -q '^\[ServerDataURL\]' "$options"; then sed -i "/^\[ServerDataURL\]/{n;s|.*|$url\r|}" "$options"
else printf '[ServerDataURL]\r\n%s\r\n' "$url" >> "$options"; fi

python3 -m http.server 8731 --bind 127.0.0.1 --directory stubs/update-server >/dev/null 2>&1 &
trap 'kill $(jobs -p) 2>/dev/null' EXIT
command -v trayer >/dev/null && { trayer --edge top --align right --widthtype pixel --width 100 & }
sleep 1
mono src/bin/Debug/net48/SolsaTix.exe
