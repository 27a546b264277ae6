-- Stand-in: the iOS 5 media library (MediaLibrary.sqlitedb) of a stand-in iPhone, with only the
-- tables and columns PUCore's loader reads: three songs by different artists, a podcast episode,
-- the hidden library playlist naming the phone and one playlist. Dates: seconds from 2001-01-01.
-- Each item's file_size is the parameter @size<item_pid>, which makephone.sh sets to its file's size.
CREATE TABLE item (item_pid INTEGER PRIMARY KEY, media_type INTEGER, item_artist_pid INTEGER, album_pid INTEGER, album_artist_pid INTEGER, composer_pid INTEGER, genre_id INTEGER, disc_number INTEGER, track_number INTEGER, location_kind_id INTEGER, base_location_id INTEGER);
CREATE TABLE item_extra (item_pid INTEGER PRIMARY KEY, title TEXT, disc_count INTEGER, track_count INTEGER, artwork_cache_id INTEGER, location_type INTEGER, location TEXT, date_created INTEGER, file_size INTEGER, file_type INTEGER, media_kind INTEGER, date_modified INTEGER, year INTEGER, is_user_disabled INTEGER, exclude_from_shuffle INTEGER, total_time_ms INTEGER, bpm INTEGER, comment TEXT, grouping TEXT, description TEXT, description_long TEXT, is_compilation INTEGER, copyright TEXT, is_podcast INTEGER, audio_format INTEGER, sample_rate INTEGER, season_number INTEGER, bit_rate INTEGER, eq_preset TEXT, start_time_ms INTEGER, stop_time_ms INTEGER, relative_volume INTEGER, sort_title TEXT);
CREATE TABLE item_stats (item_pid INTEGER PRIMARY KEY, date_played INTEGER, play_count_user INTEGER, play_count_recent INTEGER, user_rating INTEGER);
CREATE TABLE item_artist (item_artist_pid INTEGER PRIMARY KEY, item_artist TEXT, sort_item_artist TEXT);
CREATE TABLE album_artist (album_artist_pid INTEGER PRIMARY KEY, album_artist TEXT, sort_album_artist TEXT);
CREATE TABLE album (album_pid INTEGER PRIMARY KEY, album TEXT, sort_album TEXT);
CREATE TABLE composer (composer_pid INTEGER PRIMARY KEY, composer TEXT, sort_composer TEXT);
CREATE TABLE genre (genre_id INTEGER PRIMARY KEY, genre TEXT);
CREATE TABLE location_kind (location_kind_id INTEGER PRIMARY KEY, kind TEXT);
CREATE TABLE base_location (base_location_id INTEGER PRIMARY KEY, path TEXT);
CREATE TABLE container (container_pid INTEGER PRIMARY KEY, distinguished_kind INTEGER, date_created INTEGER, date_modified INTEGER, name TEXT, parent_pid INTEGER, is_hidden INTEGER, smart_is_folder INTEGER, smart_is_dynamic INTEGER, smart_is_filtered INTEGER, smart_is_genius INTEGER, smart_enabled_only INTEGER, smart_is_limited INTEGER, smart_limit_kind INTEGER, smart_limit_order INTEGER, smart_limit_value INTEGER, smart_reverse_limit_order INTEGER, smart_criteria BLOB, play_order INTEGER);
CREATE TABLE container_items (container_pid INTEGER PRIMARY KEY, item_pid_data BLOB);

INSERT INTO item_artist VALUES (1, 'The Stand-ins', 'Stand-ins'), (2, 'Ada Lovelace', 'Lovelace, Ada'), (3, 'Radio Host', 'Radio Host');
INSERT INTO album_artist VALUES (1, 'The Stand-ins', 'Stand-ins'), (2, 'Ada Lovelace', 'Lovelace, Ada');
INSERT INTO album VALUES (1, 'First Light', 'First Light'), (2, 'Engines', 'Engines'), (3, 'Morning Show', 'Morning Show');
INSERT INTO composer VALUES (1, 'C. Writer', 'Writer, C.');
INSERT INTO genre VALUES (1, 'Rock'), (2, 'Classical'), (3, 'Podcast');
INSERT INTO location_kind VALUES (1, 'MPEG audio file');
INSERT INTO base_location VALUES (1, 'iTunes_Control/Music/F00'), (2, 'iTunes_Control/Music/F01');
INSERT INTO item VALUES
 (101, 8, 1, 1, 1, 1, 1, 1, 1, 1, 1), (102, 8, 1, 1, 1, 1, 1, 1, 2, 1, 1),
 (103, 8, 2, 2, 2, NULL, 2, 1, 1, 1, 2), (104, 2, 3, 3, NULL, NULL, 3, 1, 1, 1, 2);
INSERT INTO item_extra (item_pid, title, disc_count, track_count, location, date_created, file_size, media_kind, date_modified, year, total_time_ms, bpm, is_compilation, is_podcast, sample_rate, bit_rate) VALUES
 (101, 'Opening', 1, 2, 'ABCD.mp3', 350000000, @size101, 1, 350000000, 2011, 185000, 120, 0, 0, 44100, 128),
 (102, 'Second Song', 1, 2, 'EFGH.mp3', 350000000, @size102, 1, 350000000, 2011, 201000, 96, 0, 0, 44100, 128),
 (103, 'Difference Engine', 1, 1, 'IJKL.mp3', 350000000, @size103, 1, 350000000, 1843, 240000, 0, 0, 0, 44100, 192),
 (104, 'Episode 1', 1, 1, 'MNOP.mp3', 350000000, @size104, 4, 350000000, 2012, 1800000, 0, 0, 1, 44100, 64);
INSERT INTO item_stats VALUES (101, 351000000, 3, 1, 80), (102, NULL, 0, 0, 0), (103, 351000000, 7, 2, 100), (104, NULL, 0, 0, 0);
INSERT INTO container (container_pid, distinguished_kind, name, parent_pid, is_hidden, play_order) VALUES
 (1, 0, 'Stand-in iPhone', 0, 1, 0), (2, 0, 'Road Trip', 0, 0, 0);
INSERT INTO container_items VALUES (1, X'6500000000000000660000000000000067000000000000006800000000000000'), (2, X'67000000000000006500000000000000');
