#!/usr/bin/env bash
# Test certificates in Mono's store under $HOME: a CA that Mono trusts, a signing and encryption certificate
# (serial 1234, with its private key), an expired one (serial 1235) and a self-signed propio.pfx outside the store.
# Files stay in the folder $1. The keys of firmante and propio are fixed (firmante.key, propio.key beside this script):
# Mono can't use about one RSA key in twenty that openssl makes (CryptographicException "missing CRT").
set -euo pipefail
keys=$(cd "$(dirname "$0")" && pwd)
cd "$1"
mono_certs="$HOME/.config/.mono"
rm -rf "$mono_certs" ca.db* serial
touch ca.db && echo 1234 > serial
cat > ca.cnf <<'CNF'
[ca]
default_ca = ca_default
[ca_default]
database = ca.db
new_certs_dir = .
serial = serial
default_md = sha256
policy = any
copy_extensions = none
[any]
commonName = supplied
[ca_ext]
basicConstraints = critical,CA:true
keyUsage = critical,keyCertSign,cRLSign
subjectKeyIdentifier = hash
[leaf_ext]
basicConstraints = CA:false
keyUsage = critical,digitalSignature,nonRepudiation,keyEncipherment,dataEncipherment
authorityKeyIdentifier = keyid
[crl_ext]
authorityKeyIdentifier = keyid:always
CNF
openssl req -x509 -newkey rsa:2048 -nodes -keyout ca.key -out ca.pem -subj "/CN=CA de prueba" -days 3650 \
  -config <(cat /etc/ssl/openssl.cnf ca.cnf) -extensions ca_ext 2>/dev/null
openssl req -new -key "$keys/firmante.key" -out firmante.csr -subj "/CN=firmante" 2>/dev/null
openssl req -newkey rsa:2048 -nodes -keyout caducado.key -out caducado.csr -subj "/CN=caducado" 2>/dev/null
openssl ca -batch -config ca.cnf -extensions leaf_ext -cert ca.pem -keyfile ca.key -in firmante.csr -out firmante.pem -days 365 2>/dev/null
openssl ca -batch -config ca.cnf -extensions leaf_ext -cert ca.pem -keyfile ca.key -in caducado.csr -out caducado.pem \
  -startdate 20200101000000Z -enddate 20210101000000Z 2>/dev/null
openssl pkcs12 -export -inkey "$keys/firmante.key" -in firmante.pem -out firmante.pfx -passout pass:clave \
  -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1
openssl x509 -in caducado.pem -outform der -out caducado.cer
# A certificate that signs itself: kept out of the store and of Mono's trust.
openssl req -x509 -new -key "$keys/propio.key" -out propio.pem -subj "/CN=propio" -days 365 2>/dev/null
openssl pkcs12 -export -inkey "$keys/propio.key" -in propio.pem -out propio.pfx -passout pass:clave \
  -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1
certmgr -add -c -p clave My firmante.pfx >/dev/null
certmgr -add -c My caducado.cer >/dev/null
ln -s My "$mono_certs/certs/MY"
mkdir -p "$mono_certs/new-certs/Trust"
cp ca.pem "$mono_certs/new-certs/Trust/$(openssl x509 -hash -noout -in ca.pem).0"
# Chains (signature checks) take the CA from the Trust store and its revocation list from there too.
openssl x509 -in ca.pem -outform der -out ca.cer
openssl ca -gencrl -config ca.cnf -crlexts crl_ext -cert ca.pem -keyfile ca.key -crldays 3650 2>/dev/null | openssl crl -outform der -out ca.crl
certmgr -add -c Trust ca.cer >/dev/null
certmgr -add -crl Trust ca.crl >/dev/null
