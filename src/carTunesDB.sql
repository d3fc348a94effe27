-- The CarTunes database. Text compares without regard to case, as in Jet.
CREATE TABLE Songs (
    SongID INTEGER PRIMARY KEY AUTOINCREMENT,
    Title TEXT COLLATE NOCASE,
    Artist TEXT COLLATE NOCASE,
    Composer TEXT COLLATE NOCASE,
    Genre TEXT COLLATE NOCASE,
    Album TEXT COLLATE NOCASE,
    MiscDetails TEXT COLLATE NOCASE,
    Length TEXT COLLATE NOCASE,
    Year TEXT COLLATE NOCASE,
    Bitrate INTEGER,
    SampleRate INTEGER,
    Location TEXT COLLATE NOCASE,
    Synced TEXT COLLATE NOCASE
);

CREATE TABLE MediaLocations (
    MediaLocation TEXT COLLATE NOCASE
);

-- One row: SavePreferences updates it, and adds it only to an empty table.
CREATE TABLE Preferences (
    SortByDefault TEXT COLLATE NOCASE,
    ShuffleOnByDefault TEXT COLLATE NOCASE
);
INSERT INTO Preferences (SortByDefault, ShuffleOnByDefault) VALUES ('ARTIST', '0');
