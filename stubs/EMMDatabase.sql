-- The catalogue database's layout, as the stand-in for Jet (OleDb.vb) reads it: a SQLite file named
-- *.mdb. Text compares without case, as in Jet. Dates are yyyymmdd numbers. A few sample rows follow.
CREATE TABLE Movies (
    MovieID INTEGER PRIMARY KEY,
    Title TEXT COLLATE NOCASE DEFAULT '',
    Genre TEXT COLLATE NOCASE DEFAULT '',
    Subgenre TEXT COLLATE NOCASE DEFAULT '',
    Year INTEGER,
    Rating DOUBLE DEFAULT 0,
    DateInsert INTEGER,
    Modified INTEGER,
    Cover TEXT COLLATE NOCASE DEFAULT '',
    Tagline TEXT COLLATE NOCASE DEFAULT '',
    Plot TEXT COLLATE NOCASE DEFAULT '',
    Director TEXT COLLATE NOCASE DEFAULT '',
    Length TEXT COLLATE NOCASE DEFAULT '',
    FileSize INTEGER DEFAULT 0,
    Studio TEXT COLLATE NOCASE DEFAULT '',
    Media TEXT COLLATE NOCASE DEFAULT '',
    Codec TEXT COLLATE NOCASE DEFAULT '',
    Resolution TEXT COLLATE NOCASE DEFAULT '',
    FPS TEXT COLLATE NOCASE DEFAULT '',
    Bitrate TEXT COLLATE NOCASE DEFAULT '',
    AudioCodec TEXT COLLATE NOCASE DEFAULT '',
    Channels INTEGER DEFAULT 0,
    AudioBitrate TEXT COLLATE NOCASE DEFAULT '',
    Actors TEXT COLLATE NOCASE DEFAULT '',
    MovieFile1 TEXT COLLATE NOCASE DEFAULT '',
    MovieFile2 TEXT COLLATE NOCASE DEFAULT '',
    MovieFile3 TEXT COLLATE NOCASE DEFAULT '',
    MovieFile4 TEXT COLLATE NOCASE DEFAULT ''
);
CREATE TABLE Actors (
    ActorID INTEGER PRIMARY KEY,
    Name TEXT COLLATE NOCASE DEFAULT '',
    Cover TEXT COLLATE NOCASE DEFAULT '',
    Web_ID TEXT COLLATE NOCASE DEFAULT '',
    BirthDate TEXT COLLATE NOCASE,
    DeathDate TEXT COLLATE NOCASE,
    Filmography TEXT COLLATE NOCASE
);

INSERT INTO Movies (MovieID, Title, Genre, Subgenre, Year, Rating, DateInsert, Modified, Cover, Tagline, Plot, Director, Length, FileSize, Studio, Media, Codec, Resolution, FPS, Bitrate, AudioCodec, Channels, AudioBitrate, Actors, MovieFile1)
VALUES (1, 'Alien', 'Horror', 'Sci-Fi', 1979, 8.5, 20240105, 20240105, 'alien.jpg', 'In space no one can hear you scream.', 'A crew meets a deadly creature.', 'Ridley Scott', '117', 700, 'Brandywine Productions', 'XVID', 'XviD', '640x272', '23.976', '1000 Kbps', 'MPEG-1 Audio Layer 3', 2, '128',
    '§Sigourney Weaver|Ripley|nm0000244§Tom Skerritt|Dallas|nm0000652§', 'D:\Movies\Alien\alien.avi'),
       (2, 'Blade Runner', 'Sci-Fi', 'Thriller', 1982, 8.1, CAST(strftime('%Y%m%d', 'now') AS INTEGER), CAST(strftime('%Y%m%d', 'now') AS INTEGER), '', 'Man has made his match.', 'A blade runner hunts replicants.', 'Ridley Scott', '117', 4700, 'The Ladd Company', 'V_MPEG4/ISO/AVC', 'H264', '1280x544', '23.976', '5000 Kbps', 'DTS', 6, '1536',
    '§Harrison Ford|Rick Deckard|nm0000148§Rutger Hauer|Roy Batty|nm0000442§', 'D:\Movies\Blade Runner\blade.mkv'),
       (3, 'Arrival', 'Sci-Fi', 'Drama', 2016, 7.9, 20250310, 20250310, '', 'Why are they here?', 'A linguist talks with visitors.', 'Denis Villeneuve', '116', 1400, 'FilmNation', 'XVID', 'XviD', '720x304', '25', '1500 Kbps', 'AC3', 6, '448',
    '§Amy Adams|Louise Banks|nm0010736§', 'E:\Other\arrival.avi');

INSERT INTO Actors (ActorID, Name, Cover, Web_ID, BirthDate, DeathDate, Filmography) VALUES
    (1, 'Sigourney Weaver', 'weaver.jpg', 'nm0000244', '1949-10-08', NULL, 'Alien, Aliens'),
    (2, 'Harrison Ford', '', 'nm0000148', '1942-07-13', NULL, 'Blade Runner'),
    (3, 'Amy Adams', '', 'nm0010736', '1974-08-20', NULL, 'Arrival');
