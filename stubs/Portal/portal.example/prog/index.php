<html><head><title>Портал: новости</title></head>
<body>
<h1>Портал: новости</h1>
<p>Новости портала за сегодня.</p>
<a href="foto.php" target="_blank">Фото дня</a>
</body></html>
