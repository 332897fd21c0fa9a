#!/usr/bin/env bash
# Starts Sat BelsaRia under Mono with its stand-ins (stubs/), keeping their data in .run/.
set -euo pipefail
source "$(dirname "$0")/substitutos.sh"
cd "$RAIZ"
dotnet build -c Release -v q --nologo src/App.vbproj
iniciar_substitutos "$RAIZ/.run" "${SAT_SQL_PORTA:-1433}" "${SAT_SMTP_PORTA:-2525}"
trap parar_substitutos EXIT
echo "Banco de Dados: servidor $SAT_SQL_SERVIDOR, banco $SAT_SQL_BANCO, usuario $SAT_SQL_USUARIO, senha $SAT_SQL_SENHA"
programa="$RAIZ/src/bin/Release/net48/App.exe"
cd "$(dirname "$programa")"
LANG=pt_BR.UTF-8 LD_PRELOAD="$WINPATHS" mono "$programa" "$@" || true
# Reiniciar starts the program again in a new process: keep the stand-ins while one runs.
while pgrep -f "mono $programa" >/dev/null; do sleep 1; done
