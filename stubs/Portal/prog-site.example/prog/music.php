<html><head><title>Сайт программы: музыка</title></head>
<body>
<h1>Сайт программы: музыка</h1>
<p>Новая музыка на сайте программы.</p>
<a href="http://portal.example/prog/music.php?id=0">Музыка на портале</a>
</body></html>
