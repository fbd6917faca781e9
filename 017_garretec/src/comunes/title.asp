<title>GARRETEC</title>
