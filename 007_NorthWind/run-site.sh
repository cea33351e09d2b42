#!/usr/bin/env bash
# Builds the site NorthWind (007_NorthWind/src with its bin/) and serves it on http://127.0.0.1:PORT/:
# fastcgi-mono-server4 on 127.0.0.1:PORT+1 behind nginx (nginx-site.conf). Stops both on exit.
# Usage: run-site.sh [PORT [FOLDER]]   (8080 by default; FOLDER: a copy of src/ to serve instead,
# whose parent's subfolders hold nwind.mdb and ui/; NOBUILD=1 skips the build)
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
port=${1:-8080}
site=${2:-$here/src}
if [ -z "${NOBUILD:-}" ]; then
  dotnet build "$here/src/NorthWind.vbproj" -nologo -v q -clp:ErrorsOnly
fi
mkdir -p "$site/bin"
cp "$here"/src/bin/Debug/net48/*.dll "$site/bin/"
run=$(mktemp -d)
chmod 755 "$run"
mkdir -m 777 "$run/tmp"
sed -e "s#@PORT@#$port#g" -e "s#@FCGI@#$((port + 1))#g" -e "s#@SITE@#$site#g" "$here/nginx-site.conf" > "$run/nginx.conf"
export MONO_IOMAP=all
fastcgi-mono-server4 /applications=/:"$site" /socket=tcp:127.0.0.1:$((port + 1)) &
fcgi=$!
nginx -p "$run" -c "$run/nginx.conf" &
web=$!
trap 'kill $web $fcgi 2>/dev/null; rm -rf "$run"' EXIT
trap 'exit 0' TERM INT
wait
