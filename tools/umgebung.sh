# Gemeinsame Umgebung für tools/test.sh und tools/start.sh (wird mit "source" geladen).
export LANG=de_DE.UTF-8 LC_ALL=de_DE.UTF-8 MONO_IOMAP=all
export DOTNET_CLI_TELEMETRY_OPTOUT=1 DOTNET_NOLOGO=1
ROOT="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"
bash "$ROOT/tools/firebird.sh"
for P in tests stubs/YeastarStandIn stubs/Fernwartung stubs/XdgOpen; do
  dotnet build "$ROOT/$P" -nologo -v q -clp:ErrorsOnly
done
