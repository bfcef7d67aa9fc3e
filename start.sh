#!/bin/bash
# Builds the site and serves it in the foreground: nginx on 127.0.0.1:<port> in front of
# fastcgi-mono-server4 on <port>+1. Usage: bash start.sh [port]   (or PORT=..., default 8080)
set -e
cd "$(dirname "$0")"
port=${1:-${PORT:-8080}}
fastcgi_port=$((port + 1))
site="$PWD/001_GenericTreeDemo/src"
dotnet build "$site/GenericTreeDemo.vbproj" -nologo -v q
run=$(mktemp -d)
sed "s/@PORT@/$port/; s/@FASTCGI_PORT@/$fastcgi_port/" 001_GenericTreeDemo/nginx.conf > "$run/nginx.conf"
trap 'kill $mono $web 2>/dev/null; wait; rm -rf "$run"' EXIT
trap 'exit 0' INT TERM
# MONO_IOMAP=all: FileObjectSerializer joins paths with "\", this keeps its .sf files in files/.
MONO_IOMAP=all fastcgi-mono-server4 /applications=/:"$site" /socket=tcp:127.0.0.1:$fastcgi_port & mono=$!
nginx -p "$PWD/" -c "$run/nginx.conf" -e stderr -g "pid $run/nginx.pid;" & web=$!
echo "GenericTreeDemo: http://127.0.0.1:$port/"
wait -n
