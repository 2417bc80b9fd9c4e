#!/usr/bin/env bash
# ./build.sh        builds every project in PhotoPosPro3.slnx and runs the tests under Mono
# ./build.sh start  builds, then starts the program under Xvfb and Mono
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build PhotoPosPro3.slnx -nologo -v q -clp:ErrorsOnly || exit 1
if [ "${1:-}" = "start" ]; then
  if [ -z "${DISPLAY:-}" ]; then
    Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
    export DISPLAY=:99
    sleep 1
    # A window manager, so that windows get title bars and a click activates the window under it.
    openbox >/dev/null 2>&1 &
  fi
  # The stand-in for the vendor's web services on loopback; the program reaches it through its
  # Server\RootURL setting, kept by Mono under ~/.mono/registry in the key of the program's
  # product name, and removed again on exit.
  port=${STANDIN_PORT:-8765}
  mono stubs/WebServicesStandIn/bin/Debug/net48/WebServicesStandIn.exe "$port" >/dev/null 2>&1 &
  standin=$!
  key="$HOME/.mono/registry/CurrentUser/software/vb and vba program settings/photopospro3 3/server"
  trap 'kill $standin 2>/dev/null; rm -f "$key/values.xml"' EXIT
  mkdir -p "$key"
  printf '<values>\n<value name="RootURL"\ntype="string">http://127.0.0.1:%s</value>\n</values>\n' "$port" > "$key/values.xml"
  # The stand-in URL opener (no web browser here): the program's web links start xdg-open from the PATH.
  export PATH="$PWD/stubs/xdg-open:$PATH"
  mono 004_PhotoPosPro3/src/bin/Debug/net48/PhotoPosPro3.exe "${@:2}"
  exit $?
fi
if [ -z "${DISPLAY:-}" ]; then
  n=98; while [ -e /tmp/.X11-unix/X$n ] || [ -e /tmp/.X$n-lock ]; do n=$((n + 1)); done
  Xvfb :$n -screen 0 1280x1024x24 >/dev/null 2>&1 &
  xvfb=$!
  trap 'kill $xvfb 2>/dev/null' EXIT
  export DISPLAY=:$n
  sleep 1
fi
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
# The tests keep their settings (Mono's registry) and program data under a home of their own.
testhome=$(mktemp -d)
passed=0; failed=0; rc=0
for proj in $(grep -o 'tests/[^"]*proj' PhotoPosPro3.slnx); do
  dir=$(dirname "$proj"); name=$(basename "${proj%.*}")
  dll="$dir/bin/Debug/net48/$name.dll"
  out=$(HOME="$testhome" timeout 900 mono "$runner" "$dll" -noshadow -parallel none 2>&1) || rc=1
  echo "$out" | grep -vE "^\s*$"
  sum=$(echo "$out" | grep -E "Total: [0-9]+" | tail -1)
  t=$(echo "$sum" | sed -E 's/.*Total: ([0-9]+).*/\1/'); f=$(echo "$sum" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
  e=$(echo "$sum" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
  [ -n "$sum" ] || { rc=1; f=1; t=1; e=0; }
  passed=$((passed + t - f - e)); failed=$((failed + f + e))
done
rm -rf "$testhome"
echo "$passed passed, $failed failed"
exit $rc
