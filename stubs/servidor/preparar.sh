#!/usr/bin/env bash
# Sets up the download servers' stand-in and starts it in the background: a self-signed
# certificate for descargas.example and updates.example trusted by Mono, both names pointed at
# this machine in /etc/hosts, and servidor.py serving the folder given (default
# /tmp/actualizador-descargas) on 127.0.0.1:443.
set -e
aqui=$(cd "$(dirname "$0")" && pwd)
carpeta=${1:-/tmp/actualizador-descargas}
cert=/usr/local/share/ca-certificates/actualizador-descargas.crt
clave=/etc/ssl/private/actualizador-descargas.key
mkdir -p "$carpeta/incrementales" "$carpeta/revisiones"
if [ ! -f "$cert" ]; then
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=descargas.example" \
    -addext "subjectAltName=DNS:descargas.example,DNS:updates.example" \
    -keyout "$clave" -out "$cert" 2>/dev/null
  update-ca-certificates >/dev/null 2>&1
fi
grep -q "descargas.example" /etc/hosts || echo "127.0.0.1 descargas.example updates.example" >> /etc/hosts
pkill -f "servidor/servidor.py" || true
nohup python3 "$aqui/servidor.py" "$carpeta" "$cert" "$clave" >/tmp/actualizador-servidor.log 2>&1 &
sleep 1
# The Access Database Engine installers are the outside-programs stand-in.
dotnet build "$aqui/../ProgramaExterno" -o /tmp/programa-externo -v q -nologo >/dev/null
for nombre in AccessDatabaseEngine_2010_x86.exe AccessDatabaseEngine_2010_X64.exe; do
  cp /tmp/programa-externo/ProgramaExterno.exe "$carpeta/revisiones/$nombre"
done
