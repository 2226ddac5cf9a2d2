#!/usr/bin/env bash
# DraneRio: one script for a new machine.
#   bash run.sh test    installs what is needed, starts MariaDB, loads the schema into a test database,
#                       builds everything and runs the tests (what CI runs)
#   bash run.sh start   starts MariaDB (and the stand-in services), builds and starts the program
set -euo pipefail
cd "$(dirname "$0")"
root=$(pwd)

install() {
  local need=()
  command -v mono >/dev/null || need+=(mono-devel)
  [ -d /usr/lib/mono/4.5/System.Windows.Forms.dll ] || [ -f /usr/lib/mono/4.5/System.Windows.Forms.dll ] || need+=(libmono-system-windows-forms4.0-cil)
  command -v xvfb-run >/dev/null || need+=(xvfb xauth)
  command -v mariadbd >/dev/null || command -v mysqld >/dev/null || need+=(mariadb-server)
  command -v openssl >/dev/null || need+=(openssl)
  if [ ${#need[@]} -gt 0 ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
  fi
}

database() {
  cp db/mariadb.cnf /etc/mysql/mariadb.conf.d/99-dranerio.cnf
  if ! mariadb-admin -uroot status >/dev/null 2>&1; then
    service mariadb start >/dev/null 2>&1 || (mysqld_safe >/dev/null 2>&1 &)
    for _ in $(seq 1 60); do mariadb-admin -uroot status >/dev/null 2>&1 && break; sleep 1; done
  fi
}

# A throw-away A1 certificate for the tests and tries: a .pfx without password (packed with
# 3DES/SHA1, which Mono reads) in a temp folder, named by DRANERIO_CERTIFICADO.
certificate() {
  local dir
  dir=$(mktemp -d)
  openssl req -x509 -newkey rsa:2048 -nodes -days 30 -subj "/CN=EMPRESA TESTE LTDA:11222333000181" \
    -keyout "$dir/chave.pem" -out "$dir/certificado.pem" 2>/dev/null
  openssl pkcs12 -export -in "$dir/certificado.pem" -inkey "$dir/chave.pem" -out "$dir/certificado.pfx" \
    -passout pass: -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1
  export DRANERIO_CERTIFICADO="$dir/certificado.pfx"
}

build() {
  dotnet build -nologo -v q -clp:ErrorsOnly "$1"
}

# The stand-in of the eSocial web service (stubs/WebServiceH) at the address of branch parameter 900
# (http://localhost:8077/), on the database of the BDCnxString setting of the given .config; it stops
# when this script ends.
webservice() {
  build stubs/WebServiceH/WebServiceH.vbproj
  mono stubs/WebServiceH/bin/Debug/net48/WebServiceH.exe 8077 "$1" >"${TMPDIR:-/tmp}/dranerio-webserviceh.log" 2>&1 &
  ws_pid=$!
  trap 'kill $ws_pid 2>/dev/null' EXIT
}

case "${1:-}" in
  test)
    install
    database
    db/create.sh dranerio_test
    db/create.sh dranerio_test_base
    certificate
    webservice tests/DraneRio.Tests/app.config
    build tests/DraneRio.Tests/DraneRio.Tests.vbproj
    runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
    # The test runner ends with this script too, whatever way it ends.
    trap 'kill $ws_pid 2>/dev/null; pkill -f "$runner" 2>/dev/null || true' EXIT
    # Now and then the virtual display is not yet there for the first window, or libgdiplus aborts the
    # runner (a double free in its fonts) before it writes the results: then the run starts again.
    # Mono's crash dump is off (no-gdb-backtrace), as it could hang the aborted runner; a run that
    # hangs all the same ends after 20 minutes.
    for _ in 1 2 3; do
      rm -f /tmp/dranerio-tests.xml
      status=0
      MONO_DEBUG=no-gdb-backtrace MONO_IOMAP=all xvfb-run -a -e "${TMPDIR:-/tmp}/dranerio-xvfb.log" timeout -k 10 1200 mono "$runner" \
        tests/DraneRio.Tests/bin/Debug/net48/DraneRio.Tests.dll -noshadow -parallel none -xml /tmp/dranerio-tests.xml "${@:2}" 2>&1 \
        | tee "${TMPDIR:-/tmp}/dranerio-tests.log" || status=$?
      [ -f /tmp/dranerio-tests.xml ] && ! grep -q "initializer for 'System.Windows.Forms.XplatUI'" "${TMPDIR:-/tmp}/dranerio-tests.log" && break
    done
    exit $status
    ;;
  start)
    install
    database
    mariadb -uroot -e "USE dranerio" 2>/dev/null || db/create.sh dranerio
    webservice src/app.config
    build src/DraneRio.vbproj
    PATH="$root/src/bin/Debug/net48:$PATH" MONO_IOMAP=all mono src/bin/Debug/net48/DraneRio.exe
    ;;
  *)
    echo "usage: bash run.sh test | start" >&2; exit 2 ;;
esac
