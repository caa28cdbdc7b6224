#!/bin/bash
# Test certificates for the registry service stand-in (RegistryServer) and for RalvaRia's client:
# a CA, a server certificate for localhost/127.0.0.1 and a client certificate "RALVARIA PRUEBA",
# written to the folder given (default: cert/ beside this script) and installed in Mono's stores of
# the current user: the CA as trusted (cert-sync --user) and the client key in "My"
# (certmgr -add, then -importKey), in place of a "RALVARIA PRUEBA" that another checkout installed.
# The PFX files use legacy PBE, the only kind Mono reads.
set -e
dir="${1:-$(cd "$(dirname "$0")" && pwd)/cert}"
clave=ralvaria
# Mono's TLS refuses a key whose private exponent or CRT values are shorter than full length (a
# leading zero byte): the certificate then has no usable private key. Such a key is made again.
completa() {
    openssl rsa -in $1 -traditional 2> /dev/null | openssl asn1parse | grep -oP 'l= *\K[0-9]+(?= prim: INTEGER)' |
        awk 'NR==4 && $1<256 || NR>6 && $1<128 {m=1} END {exit m}'
}
mkdir -p "$dir"
cd "$dir"
if [ ! -f cliente.pfx ]; then
    openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=RalvaRia Prueba CA" \
        -addext "basicConstraints=critical,CA:TRUE" -addext "keyUsage=critical,keyCertSign,cRLSign" \
        -keyout ca.key -out ca.pem 2> /dev/null
    for n in servidor cliente; do
        if [ $n = servidor ]; then
            cn=localhost; ext="subjectAltName=DNS:localhost,IP:127.0.0.1
extendedKeyUsage=serverAuth"
        else
            cn="RALVARIA PRUEBA"; ext="keyUsage=digitalSignature,nonRepudiation,keyEncipherment
extendedKeyUsage=clientAuth,emailProtection"
        fi
        until [ -f $n.key ] && completa $n.key; do
            openssl genrsa -out $n.key 2048 2> /dev/null
        done
        openssl req -new -key $n.key -subj "/CN=$cn" -out $n.csr 2> /dev/null
        openssl x509 -req -in $n.csr -CA ca.pem -CAkey ca.key -CAcreateserial -days 3650 \
            -extfile <(echo "$ext") -out $n.pem 2> /dev/null
        openssl x509 -in $n.pem -outform DER -out $n.cer
        openssl pkcs12 -export -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1 \
            -passout pass:$clave -inkey $n.key -in $n.pem -certfile ca.pem -out $n.pfx
    done
fi
# The CA of another checkout has the same name and file in Mono's TLS store: cert-sync adds this CA
# over it, then removes it as no longer listed. The second run adds it to the emptied store.
cert-sync --quiet --user ca.pem
cert-sync --quiet --user ca.pem
for h in $(certmgr -list -c My | grep -A3 "Subject Name: *CN=RALVARIA PRUEBA$" | grep -oP "Unique Hash: *\K\S+"); do
    certmgr -del -c My $h > /dev/null
done
certmgr -add -c My cliente.cer > /dev/null
certmgr -importKey -c -p $clave My cliente.pfx > /dev/null
