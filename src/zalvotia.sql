-- The database ZalvoTia opens (zalvotia.dld): the build makes it with sqlite3.
CREATE TABLE Lice (Srl TEXT, Act TEXT, Reg TEXT, Times INTEGER, Date TEXT);
CREATE TABLE Countries (CountryID INTEGER PRIMARY KEY, CountryName TEXT);
CREATE TABLE tv (TvID INTEGER PRIMARY KEY, CountryID INTEGER, TvName TEXT, TvURL TEXT);
INSERT INTO Countries VALUES (1, 'Slovakia'), (2, 'Czech Republic'), (3, 'Austria');
INSERT INTO tv VALUES
  (1, 1, 'TV Tatry', 'http://tv.example/sk/tatry'),
  (2, 1, 'Markiza Sample', 'http://tv.example/sk/markiza'),
  (3, 2, 'Praha News', 'http://tv.example/cz/praha-news'),
  (4, 2, 'Brno Music', 'http://tv.example/cz/brno-music'),
  (5, 2, 'Ceska Sport', 'http://tv.example/cz/sport'),
  (6, 3, 'Wien Eins', 'http://tv.example/at/wien-eins'),
  (7, 3, 'Alpen TV', 'http://tv.example/at/alpen');
