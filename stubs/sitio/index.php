<!-- Stand-in for the support site's download page. -->
<html><body><h1>Descargas</h1></body></html>
