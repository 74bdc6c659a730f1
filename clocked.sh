#!/usr/bin/env bash
# Builds ClockED, lays it out as the installer would and starts it under Mono.
#   ./clocked.sh build     build every part, the stand-ins and the tests
#   ./clocked.sh clocked   start the clock (ClockED.exe)
#   ./clocked.sh config    start the configuration window alone (Config.exe)
#   ./clocked.sh test      run the built tests on Xvfb, with the HOME and MONO_REGISTRY_PATH given
# The programs run from run/Pelronor (InstallSTR) and run/Pelronor/Launcher (CoreSTR).
set -e
ROOT=$(cd "$(dirname "$0")" && pwd)
INSTALL=$ROOT/run/Pelronor
CORE=$INSTALL/Launcher
export MONO_IOMAP=all

build() {
  dotnet build "$ROOT/ClockED.slnx" -nologo -v q -clp:NoSummary
}

# The placeholder fonts go into the Fonts folder, where the installer puts the clock's fonts.
fonts() {
  mkdir -p "$INSTALL/ClockED" "$HOME/.fonts" "$HOME/Desktop" "$HOME/AppData"
  cp "$ROOT"/001_ClockED/src/Resources/Fonts/* "$HOME/.fonts/"
}

layout() {
  fonts
  mkdir -p "$CORE"
  cp "$ROOT"/001_ClockED/src/bin/Debug/net48/*.{exe,dll} "$INSTALL/ClockED/"
  cp "$ROOT"/002_ClockEDConfig/src/bin/Debug/net48/*.{exe,dll} "$CORE/"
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
}

display() {
  if [ -z "$DISPLAY" ]; then
    export DISPLAY=:97
    Xvfb $DISPLAY -screen 0 1280x800x24 >/dev/null 2>&1 &
    sleep 2
  fi
}

case "$1" in
  build) build ;;
  clocked) build; layout; registry; sound; display; cd "$INSTALL/ClockED"; exec mono ClockED.exe ;;
  config) build; layout; registry; sound; display; cd "$CORE"; exec mono Config.exe ;;
  test) CORE=$ROOT/tests/ClockED.Tests/bin/Debug/net48; INSTALL=$HOME/Pelronor
        fonts; registry; sound; display; cd "$CORE"; passed=0; failed=0
        # Each test class runs in a process of its own, as a program run of its own.
        for class in ClockTests. ClockJobTests. NDatesTests. ConfigTests.; do
          TEST_FILTER=$class timeout 600 mono ClockED.Tests.exe | tee "$HOME/tests.log" || true
          counts=$(grep -E '^[0-9]+ passed, [0-9]+ failed$' "$HOME/tests.log" || echo "0 passed, 1 failed")
          passed=$((passed + ${counts%% *})); failed=$((failed + $(echo "$counts" | awk '{print $3}')))
        done
        echo "$passed passed, $failed failed"; [ "$failed" = 0 ] ;;
  *) sed -n '2,8p' "$0"; exit 2 ;;
esac
