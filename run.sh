#!/usr/bin/env bash
# Builds the program, the shop-site stand-in (stubs/) and the tests, and gives the stand-in's https port a
# self-signed certificate that Mono serves and trusts. Then:
#   bash run.sh test    runs the tests under xvfb-run
#   bash run.sh start   starts the stand-in and the program
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build -nologo -v q tests/GetTaobao.Tests.vbproj
dir=~/.config/.mono/httplistener
if [ ! -f "$dir/18443.pvk" ]; then
  mkdir -p "$dir"
  tmp=$(mktemp -d)
  openssl req -x509 -newkey rsa:2048 -nodes -days 365 -subj /CN=127.0.0.1 -addext subjectAltName=IP:127.0.0.1 \
    -keyout "$tmp/key.pem" -out "$tmp/cert.pem" 2>/dev/null
  openssl x509 -in "$tmp/cert.pem" -outform DER -out "$dir/18443.cer"
  openssl rsa -in "$tmp/key.pem" -outform PVK -pvk-none -out "$dir/18443.pvk" 2>/dev/null
  cert-sync --quiet --user "$tmp/cert.pem"
fi
case "${1:-}" in
  test)
    xvfb-run -a mono ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe \
      tests/bin/Debug/net48/GetTaobao.Tests.dll -noshadow -parallel none ;;
  start)
    (cd stubs/bin/Debug/net48 && exec mono ShopSite.exe) &
    trap 'kill $!' EXIT
    cd src/bin/Debug/net48 && mono GetTaobao.exe ;;
  *) echo "usage: bash run.sh test|start" >&2; exit 2 ;;
esac
