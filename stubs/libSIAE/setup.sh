#!/bin/bash
# Stand-in setup for the seal server (see the README): builds the libSIAE.dll stand-in, puts one
# SIAE activation card into reader slot 0 of the card folder (a text file, see libSIAE.c) and makes
# the test certificates: a test CA (ca.cer, ca.pem), the card's certificate (slot0.cer), the SIAE
# certificate (siae.cer) and, for the seal server's TLS listener, server.pfx and client.pfx signed
# by the test CA (password "test").
# Usage: bash stubs/libSIAE/setup.sh [card folder]   (default $SIAE_CARD_DIR, else ./siae-cards)
# Card values: SIAE_SN (default A0139319), SIAE_PIN (12345678), SIAE_PUK (87654321).
set -e
here=$(cd "$(dirname "$0")" && pwd)
make -s -C "$here"
d=${1:-${SIAE_CARD_DIR:-siae-cards}}
mkdir -p "$d"
cd "$d"
sn=${SIAE_SN:-A0139319}
cat > slot0.card <<EOF
SN=$sn
PIN=${SIAE_PIN:-12345678}
PUK=${SIAE_PUK:-87654321}
TRIES=3
COUNTER=0
BALANCE=0
KEY=$(od -An -N16 -tx1 /dev/urandom | tr -d ' \n' | tr a-f A-F)
REC1=${SIAE_CODICE_SISTEMA:-P0000001}
REC2=MARIO
REC3=ROSSI
REC4=RSSMRA70A01H501X
REC5=SALA PROVA
REC8=CINEMA PROVA SRL
REC9=01234567890
REC11=IT
REC15=1
REC16=$sn
EOF
subj() { echo "/C=IT/O=Stand-in/CN=$1"; }
openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "$(subj 'Test CA')" -keyout ca.key -out ca.pem 2>/dev/null
openssl x509 -in ca.pem -outform DER -out ca.cer
openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "$(subj 'SIAE test')" -keyout siae.key -out siae.pem 2>/dev/null
openssl x509 -in siae.pem -outform DER -out siae.cer
for n in slot0 server client; do
  openssl req -newkey rsa:2048 -nodes -subj "$(subj "$n")" -keyout $n.key -out $n.csr 2>/dev/null
  openssl x509 -req -in $n.csr -CA ca.pem -CAkey ca.key -CAcreateserial -days 3650 -out $n.pem 2>/dev/null
done
openssl x509 -in slot0.pem -outform DER -out slot0.cer
for n in server client; do
  openssl pkcs12 -export -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1 -passout pass:test -inkey $n.key -in $n.pem -certfile ca.pem -out $n.pfx
done
rm -f *.csr *.srl
echo "card $sn in slot 0 of $(pwd)"
