#!/usr/bin/env python3
# Stand-in for the download servers descargas.example and updates.example: a static HTTPS file
# server on 127.0.0.1:443 serving a folder that mirrors the URL paths (incrementales/, revisiones/).
import functools, http.server, ssl, sys

carpeta, certificado, clave = sys.argv[1], sys.argv[2], sys.argv[3]
manejador = functools.partial(http.server.SimpleHTTPRequestHandler, directory=carpeta)
servidor = http.server.ThreadingHTTPServer(("127.0.0.1", 443), manejador)
contexto = ssl.SSLContext(ssl.PROTOCOL_TLS_SERVER)
contexto.load_cert_chain(certificado, clave)
servidor.socket = contexto.wrap_socket(servidor.socket, server_side=True)
servidor.serve_forever()
