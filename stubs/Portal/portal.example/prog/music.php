<html><head><title>Портал: музыка</title></head>
<body>
<h1>Портал: музыка</h1>
<p>Музыка портала.</p>
<a href="index.html">Чат</a>
</body></html>
