#!/usr/bin/env bash
# Builds ClockED, lays it out as the installer would and starts it under Mono.
#   ./clocked.sh build     build every part, the stand-ins and the tests
#   ./clocked.sh clocked   start the clock (ClockED.exe)
#   ./clocked.sh config    start the configuration window alone (Config.exe)
#   ./clocked.sh launcher [call]  start the Launcher stand-in, alone or as the clock's host
#   ./clocked.sh example   run the Cypher example (examples/CypherExample)
#   ./clocked.sh test      run the built tests on Xvfb, with the HOME and MONO_REGISTRY_PATH given
# The programs run from run/Pelronor (InstallSTR) and run/Pelronor/Launcher (CoreSTR).
set -e
ROOT=$(cd "$(dirname "$0")" && pwd)
INSTALL=$ROOT/run/Pelronor
CORE=$INSTALL/Launcher
export MONO_IOMAP=all

build() {
  mkdir -p "$ROOT/stubs/Kernel32/bin"
  gcc -shared -fPIC -o "$ROOT/stubs/Kernel32/bin/libKernel32.so" "$ROOT/stubs/Kernel32/Kernel32.c"
  dotnet build "$ROOT/ClockED.slnx" -nologo -v q -clp:NoSummary
}

# The placeholder fonts go into the Fonts folder, where the installer puts the clock's fonts.
fonts() {
  mkdir -p "$INSTALL/ClockED" "$HOME/.fonts" "$HOME/Desktop" "$HOME/AppData"
  cp "$ROOT"/ClockED/src/Resources/Fonts/* "$HOME/.fonts/"
}

layout() {
  fonts
  mkdir -p "$CORE"
  cp "$ROOT"/ClockED/src/bin/Debug/net48/*.{exe,dll} "$INSTALL/ClockED/"
  cp "$ROOT"/ClockEDConfig/src/bin/Debug/net48/*.{exe,dll} "$CORE/"
  cp -r "$ROOT"/stubs/Launcher/bin/Debug/net48/{Launcher.exe,Resources} "$CORE/"
}

# regkey HIVE-FOLDER KEY NAME TYPE VALUE...: writes a registry key in Mono's files when it is absent.
regkey() {
  local dir="$1/$(echo "$2" | tr 'A-Z' 'a-z')"; shift 2
  [ -f "$dir/values.xml" ] && return 0
  mkdir -p "$dir"
  { echo "<values>"; while [ $# -gt 0 ]; do echo "<value name=\"$1\" type=\"$2\">$3</value>"; shift 3; done; echo "</values>"; } > "$dir/values.xml"
}

# Without a sound card, ALSA's default device is the null one, so that a tone plays and ends.
sound() {
  [ -e /dev/snd ] || [ -f "$HOME/.asoundrc" ] || echo 'pcm.!default { type null }' > "$HOME/.asoundrc"
}

registry() {
  local hklm=${MONO_REGISTRY_PATH:-/etc/mono/registry}/LocalMachine hkcu=$HOME/.mono/registry/CurrentUser
  local explorer=software/microsoft/windows/currentversion/explorer
  regkey "$hklm" software/pelronor CoreSTR string "$CORE" InstallSTR string "$INSTALL/"
  regkey "$hkcu" "$explorer/shell folders" AppData string "$HOME/AppData" Fonts string "$HOME/.fonts"
  regkey "$hkcu" "$explorer/user shell folders" AppData string "$HOME/AppData"
  regkey "$hkcu" "volatile environment" APPDATA string "$HOME/AppData"
  regkey "$hkcu" "control panel/international" sTimeFormat string "h:mm:ss tt"
  regkey "$hkcu" "software/microsoft/windows/currentversion/run"
}

# Mono takes Kernel32.dll, whose SetSystemTime and GetSystemTime Config calls, from the system clock
# stand-in, wherever the assembly that calls them was loaded from.
systemclock() {
  [ -f "$HOME/.mono/config" ] && return 0
  mkdir -p "$HOME/.mono"
  printf '<configuration>\n  <dllmap dll="Kernel32.dll" target="%s" />\n</configuration>\n' \
    "$ROOT/stubs/Kernel32/bin/libKernel32.so" > "$HOME/.mono/config"
}

# The time server stand-in: inetd's own RFC 868 time service on 127.0.0.1:37 (binding it takes
# root), named by the TimeServer value under the Config key and stopped by its process id on exit.
timeserver() {
  local key=$HOME/.mono/registry/CurrentUser/software/pelronor/clocked/config
  regkey "${key%/software/*}" software/pelronor/clocked/config TimeServer string 127.0.0.1
  grep -q '"TimeServer"' "$key/values.xml" || sed -i 's|</values>|<value name="TimeServer" type="string">127.0.0.1</value>\n</values>|' "$key/values.xml"
  echo "127.0.0.1:time stream tcp nowait root internal" > "$HOME/.clocked-inetd.conf"
  inetd -i "$HOME/.clocked-inetd.conf" & TIMESERVER=$!
  trap 'kill $TIMESERVER' EXIT
}

display() {
  if [ -z "$DISPLAY" ]; then
    export DISPLAY=:97
    Xvfb $DISPLAY -screen 0 1280x800x24 -noreset >/dev/null 2>&1 &
    sleep 2
  fi
}

case "$1" in
  build) build ;;
  clocked) build; layout; registry; sound; systemclock; timeserver; display; cd "$INSTALL/ClockED"; mono ClockED.exe ;;
  config) build; layout; registry; sound; systemclock; timeserver; display; cd "$CORE"; mono Config.exe ;;
  example) build; registry; display; cd "$ROOT/examples/CypherExample/bin/Debug/net48"; mono CypherExample.exe ;;
  launcher) build; layout; registry; sound; systemclock; timeserver; display; cd "$CORE"; mono Launcher.exe "${@:2}" ;;
  test) CORE=$ROOT/tests/ClockED.Tests/bin/Debug/net48; INSTALL=$HOME/Pelronor
        fonts; registry; sound; systemclock; timeserver; display; cd "$CORE"; passed=0; failed=0
        # Each test class runs in a process of its own, as a program run of its own.
        for class in ClockTests. ClockJobTests. NDatesTests. ConfigTests. TimeTests. LauncherTests. CypherExampleTests. ErrorReportTests. LocateTests.; do
          TEST_FILTER=$class timeout 600 mono ClockED.Tests.exe | tee "$HOME/tests.log" || true
          counts=$(grep -E '^[0-9]+ passed, [0-9]+ failed$' "$HOME/tests.log" || echo "0 passed, 1 failed")
          passed=$((passed + ${counts%% *})); failed=$((failed + $(echo "$counts" | awk '{print $3}')))
        done
        echo "$passed passed, $failed failed"; [ "$failed" = 0 ] ;;
  *) sed -n '2,9p' "$0"; exit 2 ;;
esac
