<html><head><title>Портал: фото</title></head>
<body>
<h1>Портал: фото</h1>
<p>Фотографии портала.</p>
<a href="video.php?lev=0&amp;prav=250&amp;id=0">Видео</a>
</body></html>
