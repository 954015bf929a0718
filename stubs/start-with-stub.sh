#!/usr/bin/env bash
# Builds the program and the back-end stand-in, starts the stand-in on 127.0.0.1:$PORT (5080 unless
# set), points the user setting ApiBaseUrl at it in the user.config that Mono reads, and starts the
# program; arguments are handed on (a photo's path runs the capture step).
set -euo pipefail
cd "$(dirname "$0")/.."
port=${PORT:-5080}
dotnet build src -nologo -v q
dotnet build stubs/BackendStub -nologo -v q
mono stubs/BackendStub/bin/Debug/net48/BackendStub.exe "$port" &
stub=$!
trap 'kill $stub' EXIT

exe=$(pwd)/src/bin/Debug/net48/PhotoboothAIPlugin.exe
dir=${XDG_DATA_HOME:-$HOME/.local/share}/PhotoboothAIPlugin/PhotoboothAIPlugin.exe_Url_$(printf 'file://%s' "$exe" | sha1sum | cut -d' ' -f1)
config=$dir/user.config
setting="<setting name=\"ApiBaseUrl\" serializeAs=\"String\"><value>http://127.0.0.1:$port</value></setting>"
mkdir -p "$dir"
if [ ! -f "$config" ]; then
    cat > "$config" <<XML
<?xml version="1.0" encoding="utf-8"?>
<configuration>
  <configSections>
    <sectionGroup name="userSettings" type="System.Configuration.UserSettingsGroup, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089">
      <section name="Photobooth_AI_Plugin.My.MySettings" type="System.Configuration.ClientSettingsSection, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089" requirePermission="false" />
    </sectionGroup>
  </configSections>
  <userSettings><Photobooth_AI_Plugin.My.MySettings>
</Photobooth_AI_Plugin.My.MySettings></userSettings>
</configuration>
XML
fi
perl -0pi -e 's|\s*<setting name="ApiBaseUrl".*?</setting>||s; s|<Photobooth_AI_Plugin.My.MySettings>|$&\n  '"$setting"'|' "$config"

mono "$exe" "$@"
