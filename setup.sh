# Shared by start.sh and test.sh: installs what is missing and sets the environment the program
# runs in under Mono. Source it from the project's root.
# Installs those of the Debian packages named that are missing.
instalar() {
  local faltam=() p
  for p in "$@"; do dpkg -s "$p" >/dev/null 2>&1 || faltam+=("$p"); done
  if [ ${#faltam[@]} -gt 0 ]; then
    apt-get update -q && DEBIAN_FRONTEND=noninteractive apt-get install -y -q "${faltam[@]}"
  fi
}
instalar mono-complete xvfb xauth fonts-liberation locales
locale -a 2>/dev/null | grep -qi '^pt_BR\.utf-\?8$' || localedef -i pt_BR -f UTF-8 pt_BR.UTF-8

unset LC_ALL
export LANG=pt_BR.UTF-8
export MONO_IOMAP=all
export ALSA_CONFIG_PATH="$PWD/stubs/asound.conf"
export FONTCONFIG_FILE="$PWD/stubs/fonts.conf"
export DOTNET_CLI_TELEMETRY_OPTOUT=1 DOTNET_NOLOGO=1

# The CEP web service can't be reached here: its stand-in (stubs/cep) answers on this machine,
# and the program's requests reach it through http_proxy. Call after the build.
iniciar_cep() {
  if ! (exec 3<>/dev/tcp/127.0.0.1/8089) 2>/dev/null; then
    mono stubs/cep/bin/Debug/net48/Cep.exe 8089 >/dev/null 2>&1 &
    CEP_PID=$!
    for i in 1 2 3 4 5 6 7 8 9 10; do (exec 3<>/dev/tcp/127.0.0.1/8089) 2>/dev/null && break; sleep 0.5; done
  fi
  export http_proxy=http://127.0.0.1:8089
}
