CREATE TABLE Songs (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Title TEXT,
    Artist TEXT,
    Album TEXT,
    Lyrics TEXT,
    Notes TEXT,
    BackColor TEXT,
    AutoScroll BIT,
    PauseLength INTEGER
);
