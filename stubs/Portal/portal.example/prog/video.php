<html><head><title>Портал: видео</title></head>
<body>
<h1>Портал: видео</h1>
<p>Видео портала.</p>
<a href="music.php?id=0">Музыка</a>
</body></html>
