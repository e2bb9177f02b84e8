# Sourced by test.sh and start.sh: installs Mono, Xvfb and xdg-utils where they are missing, builds
# the portal stand-in and starts it on 127.0.0.1, and points http_proxy and BROWSER at the
# stand-ins. The portal stand-in stops when the calling script ends.
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null || ! command -v xdg-open >/dev/null; then
  apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete xvfb xauth xdg-utils || exit 1
fi
dotnet build stubs/Portal/Portal.vbproj -nologo -v q || exit 1
port=${PORTAL_PORT:-18080}
mono stubs/Portal/bin/Debug/net48/Portal.exe "$port" stubs/Portal > portal.log 2>&1 &
portal=$!
trap 'kill $portal' EXIT
for i in $(seq 50); do grep -q "stand-in on" portal.log && break; sleep 0.2; done
export http_proxy=http://127.0.0.1:$port BROWSER="$PWD/stubs/browser"
