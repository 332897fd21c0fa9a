#!/usr/bin/env bash
# Builds the program and its tests, starts the stand-ins in a fresh folder and runs the tests
# under Mono (needs DISPLAY: an X server such as Xvfb).
#
# Under Mono, libgdiplus can corrupt memory when two threads lay out text (the cycle's thread makes
# windows of its own) or a finalizer frees a font while another thread makes one, and user.config
# can be read empty while another thread saves the settings: each seen once in some seventy runs
# here. So a run that fails is run once more from a fresh folder, and both results are printed; a
# test that really fails fails twice. A run that hangs is stopped after 5 minutes with Mono's
# thread dump. A nursery large enough for the whole run leaves few collections, hence few
# finalizer runs.
set -uo pipefail
source "$(dirname "$0")/substitutos.sh"
cd "$RAIZ"
dotnet build -c Release -v q --nologo tests/Tests.vbproj || exit 1
runner=$(find "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3" -name xunit.console.exe -path '*net48*' | head -1)
export SAT_SQL_BANCO=LojaTeste

rodar() (
  pasta=$(mktemp -d)
  iniciar_substitutos "$pasta" 14330 25250 || exit 1
  export HOME="$pasta/home" XDG_CONFIG_HOME="$pasta/home/.config"
  mkdir -p "$HOME"
  cert-sync --quiet --user "$pasta/smtp/localhost.crt"
  cd tests/bin/Release/net48
  LANG=pt_BR.UTF-8 LD_PRELOAD="$WINPATHS" MONO_GC_PARAMS=nursery-size=512m timeout -s QUIT -k 20 300 mono "$runner" Tests.dll -noshadow -verbose "$@" | tee "$pasta/xunit.log"
  resultado=${PIPESTATUS[0]}
  parar_substitutos
  sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/Tests: \1 total, \2 errors, \3 failed, \4 skipped/p' "$pasta/xunit.log" |
    awk '{ split($0, n, /[ ,]+/); printf "Tests: %d passed, %d failed\n", n[2] - n[4] - n[6] - n[8], n[4] + n[6] }'
  exit "$resultado"
)

rodar "$@" && exit 0
echo "The run failed; running the tests once more from a fresh folder." >&2
rodar "$@"
