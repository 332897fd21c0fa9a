# Builds and starts the stand-ins of stubs/ (SQL Server, SAT device, Windows paths, mail server)
# in the folder given to iniciar_substitutos, and exports what the program's process needs.
# Sourced by start.sh and test.sh; parar_substitutos stops what was started.
RAIZ=$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)

iniciar_substitutos() {
  local pasta=$1 porta_sql=$2 porta_smtp=$3
  mkdir -p "$pasta"
  make -s -C "$RAIZ/stubs/sat"
  gcc -shared -fPIC -O2 -o "$RAIZ/stubs/winpaths/libwinpaths.so" "$RAIZ/stubs/winpaths/winpaths.c" -ldl
  dotnet build -c Release -v q --nologo "$RAIZ/stubs/SqlServer" >"$pasta/build-sql.log" || { cat "$pasta/build-sql.log"; return 1; }
  dotnet build -c Release -v q --nologo "$RAIZ/stubs/smtp/Smtp.vbproj" >"$pasta/build-smtp.log" || { cat "$pasta/build-smtp.log"; return 1; }

  export SAT_SQL_SERVIDOR="127.0.0.1,$porta_sql" SAT_SQL_BANCO=${SAT_SQL_BANCO:-LojaBelsaRia}
  export SAT_SQL_USUARIO=sa SAT_SQL_SENHA=BelsaRia2026
  dotnet "$RAIZ/stubs/SqlServer/bin/Release/net10.0/SqlServer.dll" --port "$porta_sql" \
    --user "$SAT_SQL_USUARIO" --password "$SAT_SQL_SENHA" --data "$pasta/banco" \
    --schema "$RAIZ/src/Banco/Schema.sql" >"$pasta/sql.log" 2>&1 &
  PID_SQL=$!

  export SAT_SMTP_PORTA=$porta_smtp SAT_SMTP_USUARIO=arquivofiscal@loja.test SAT_SMTP_SENHA=Fiscal2026
  local cert="$pasta/smtp/localhost.crt"
  mkdir -p "$pasta/smtp/mail"
  dotnet "$RAIZ/stubs/smtp/bin/Release/net10.0/Smtp.dll" --cert "$cert" --cert-only >/dev/null
  cert-sync --quiet --user "$cert"
  dotnet "$RAIZ/stubs/smtp/bin/Release/net10.0/Smtp.dll" --port "$porta_smtp" --user "$SAT_SMTP_USUARIO" \
    --password "$SAT_SMTP_SENHA" --out "$pasta/smtp/mail" --cert "$cert" >"$pasta/smtp.log" 2>&1 &
  PID_SMTP=$!

  export LD_LIBRARY_PATH="$RAIZ/stubs/sat${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
  export SAT_STATE_DIR="$pasta/sat" WINPATHS_ROOT="$pasta/windows"
  export SAT_SMTP_PASTA="$pasta/smtp/mail"
  WINPATHS="$RAIZ/stubs/winpaths/libwinpaths.so"
  mkdir -p "$SAT_STATE_DIR" "$WINPATHS_ROOT"

  local espera
  for espera in $(seq 100); do
    kill -0 "$PID_SQL" "$PID_SMTP" 2>/dev/null || break
    (exec 3<>"/dev/tcp/127.0.0.1/$porta_sql") 2>/dev/null && (exec 3<>"/dev/tcp/127.0.0.1/$porta_smtp") 2>/dev/null && return 0
    sleep 0.2
  done
  echo "stand-ins did not start: see $pasta/sql.log and $pasta/smtp.log" >&2
  return 1
}

parar_substitutos() {
  kill ${PID_SQL:-} ${PID_SMTP:-} 2>/dev/null
  wait ${PID_SQL:-} ${PID_SMTP:-} 2>/dev/null
  return 0
}
