#!/usr/bin/env bash
# Builds the program and runs all tests under Mono in a virtual X display.
set -eu
cd "$(dirname "$0")"
source ./setup.sh
dotnet build AgendaMIRIDEX.sln -v q -nologo -clp:ErrorsOnly
iniciar_cep
trap '[ -z "${CEP_PID:-}" ] || kill "$CEP_PID"' EXIT
saida=tests/bin/Debug/net48
cp ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/* "$saida"/
# The tests' agendas folder goes to a home of their own.
export HOME="$(mktemp -d)"
status=0
xvfb-run -a -s "-screen 0 1280x1024x24" mono "$saida/xunit.console.exe" "$saida/AgendaMIRIDEX.Tests.dll" \
  -noappdomain -parallel none -xml "$HOME/resultado.xml" "$@" || status=$?
if [ -f "$HOME/resultado.xml" ]; then
  grep -o '<assembly [^>]*>' "$HOME/resultado.xml" | sed -E 's/.* passed="([0-9]+)" failed="([0-9]+)" skipped="([0-9]+)".*/xunit: \1 passed, \2 failed, \3 skipped/'
else
  # The program's own End stops the runner before it writes its results.
  echo "xunit: the runner ended before writing its results" >&2
  status=1
fi
exit $status
