-- Stand-in for the radio automation database that the program updates (the real one can't be had here):
-- the database that the DbName setting defaults to, with a plain `songs` table holding the columns that
-- the program and its help text name, and a few tracks.
DROP DATABASE IF EXISTS radiodj2;
CREATE DATABASE radiodj2 CHARACTER SET utf8mb4;
USE radiodj2;

CREATE TABLE songs (
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  path VARCHAR(255) NOT NULL DEFAULT '',
  artist VARCHAR(255) NOT NULL DEFAULT '',
  title VARCHAR(255) NOT NULL DEFAULT '',
  album VARCHAR(255) NOT NULL DEFAULT '',
  cue_times VARCHAR(255) NOT NULL DEFAULT '&',
  duration DOUBLE NOT NULL DEFAULT 0,
  date_played DATETIME NULL,
  artist_played DATETIME NULL,
  start_date DATETIME NULL,
  end_date DATETIME NULL,
  tdate_played DATETIME NULL,
  tartist_played DATETIME NULL
);

INSERT INTO songs (path, artist, title, album, cue_times, duration) VALUES
  ('C:\\Music\\First Song.mp3', 'Artist One', 'First Song', 'Album One', '&sta=1&xta=200&end=210&fin=0&fou=3', 199),
  ('C:\\Music\\Second Song.mp3', 'Artist Two', 'Second Song', 'Album Two', '&sta=0.5&int=12.5&xta=180.25&end=185&fin=0&fou=4', 179.75),
  ('C:\\Music\\Third Song.mp3', 'Artist Three', 'Third Song', 'Album Three', '&sta=0&xta=150&end=152', 150),
  ('C:\\Music\\Fourth Song.mp3', 'Artist Four', 'Fourth Song', 'Album Four', '&sta=1&xta=200&end=210&fin=0&fou=3', 199);
