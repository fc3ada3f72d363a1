#!/usr/bin/env bash
# Starts the broker stand-in (stubs/BrokerServer) as an HTTPS proxy on 127.0.0.1:PORT.
# Usage: bash stubs/broker.sh DIR PORT
# DIR gets a stand-in CA and server certificate (made once), the Mono trust store (DIR/xdg),
# broker.log and broker.pid. Then run the program with
#   http_proxy=http://127.0.0.1:PORT XDG_CONFIG_HOME=DIR/xdg
set -euo pipefail

if [ $# -ne 2 ]; then
    echo "usage: bash $0 DIR PORT" >&2
    exit 2
fi
dir=$1
port=$2
here=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
exe=$here/BrokerServer/bin/Release/net48/BrokerServer.exe
data=$here/BrokerServer/accounts.txt

if [ ! -f "$exe" ]; then
    echo "missing $exe: build it with: cd $here/BrokerServer && dotnet build -c Release" >&2
    exit 1
fi
mkdir -p "$dir"
dir=$(cd "$dir" && pwd)

if [ ! -f "$dir/server.pfx" ]; then
    openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=Broker Stand-in CA" \
        -addext "basicConstraints=critical,CA:TRUE" -addext "keyUsage=critical,keyCertSign,cRLSign" \
        -keyout "$dir/ca.key" -out "$dir/ca.pem" 2>/dev/null
    openssl req -newkey rsa:2048 -nodes -subj "/CN=webbroker.td.com" \
        -keyout "$dir/server.key" -out "$dir/server.csr" 2>/dev/null
    cat > "$dir/server.ext" <<'EOF'
basicConstraints=CA:FALSE
keyUsage=critical,digitalSignature,keyEncipherment
extendedKeyUsage=serverAuth
subjectAltName=DNS:webbroker.td.com,DNS:www.td.com,DNS:*.td.com
EOF
    openssl x509 -req -days 825 -in "$dir/server.csr" -CA "$dir/ca.pem" -CAkey "$dir/ca.key" \
        -CAcreateserial -extfile "$dir/server.ext" -out "$dir/server.pem" 2>/dev/null
    openssl pkcs12 -export -in "$dir/server.pem" -inkey "$dir/server.key" -out "$dir/server.pfx" \
        -passout pass:stand-in -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1
fi

XDG_CONFIG_HOME="$dir/xdg" cert-sync --user "$dir/ca.pem" >/dev/null 2>&1

# Stop a server started earlier from this DIR, if it still runs.
if [ -f "$dir/broker.pid" ]; then
    old=$(cat "$dir/broker.pid")
    if [ -n "$old" ] && kill -0 "$old" 2>/dev/null && grep -q BrokerServer.exe "/proc/$old/cmdline" 2>/dev/null; then
        kill "$old"
        for _ in $(seq 1 50); do
            kill -0 "$old" 2>/dev/null || break
            sleep 0.1
        done
    fi
    rm -f "$dir/broker.pid"
fi

mono "$exe" "$port" "$dir/server.pfx" stand-in "$data" > "$dir/broker.log" 2>&1 &
pid=$!
echo "$pid" > "$dir/broker.pid"

for _ in $(seq 1 40); do
    if ! kill -0 "$pid" 2>/dev/null; then
        echo "broker stand-in exited; see $dir/broker.log" >&2
        cat "$dir/broker.log" >&2
        exit 1
    fi
    # The server logs this line once its own listener is open (the port alone could be another process's).
    if grep -q "^Broker stand-in listening on" "$dir/broker.log" && (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; then
        echo "broker stand-in listening on 127.0.0.1:$port (pid $pid)"
        exit 0
    fi
    sleep 0.5
done
echo "broker stand-in did not open port $port within 20 s; see $dir/broker.log" >&2
kill "$pid" 2>/dev/null || true
exit 1
