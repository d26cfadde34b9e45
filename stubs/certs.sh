#!/bin/sh
# Stand-in for the certificates a DC has been issued: makes with openssl a test CA and, for
# <host>.example.test, two valid DomainController-template certificates, one expired and one without the
# template extension; puts the CA into Mono's machine Root store and the four into its machine My store.
# The files are made once, in /tmp/w2kdcmng-certs; running it again puts back any that were removed.
set -e
dir=/tmp/w2kdcmng-certs
if [ ! -f $dir/plain.crt ]; then
    mkdir -p $dir
    cd $dir
    echo "1.3.6.1.4.1.311.20.2 = ASN1:BMPSTRING:DomainController" > template.ext
    openssl req -x509 -newkey rsa:2048 -nodes -keyout ca.key -out ca.crt -subj "/CN=W2KDCMng Test CA" -days 3650 2>/dev/null
    for name in valid1 valid2 expired plain; do
        openssl req -newkey rsa:2048 -nodes -keyout $name.key -out $name.csr -subj "/CN=$(hostname).example.test" 2>/dev/null
    done
    sign() { name=$1; shift; openssl x509 -req -in $name.csr -CA ca.crt -CAkey ca.key -CAcreateserial -out $name.crt "$@" 2>/dev/null; }
    sign valid1 -days 365 -extfile template.ext
    sign valid2 -days 365 -extfile template.ext
    sign expired -days -1 -extfile template.ext
    sign plain -days 365
fi
certmgr -add -c -m Root $dir/ca.crt >/dev/null
for name in valid1 valid2 expired plain; do
    certmgr -add -c -m My $dir/$name.crt >/dev/null
done
