#!/bin/sh
# Stand-in tool: lays out DIR as the media area of an iPhone for the mobile-device stand-in
# (run the program or the tests with MUSICRESCUE_PHONE_ROOT=DIR): phone.sql's library, the four
# given audio files as its three songs and podcast episode (each with its real file size), a voice
# memo, and DeviceValues.txt.
# Needs the sqlite3 command.
set -e
[ $# -eq 6 ] || { echo "usage: $0 DIR SONG1 SONG2 SONG3 EPISODE MEMO" >&2; exit 1; }
dir=$1
mkdir -p "$dir/iTunes_Control/iTunes" "$dir/iTunes_Control/Music/F00" "$dir/iTunes_Control/Music/F01" "$dir/Recordings"
cp "$2" "$dir/iTunes_Control/Music/F00/ABCD.mp3"
cp "$3" "$dir/iTunes_Control/Music/F00/EFGH.mp3"
cp "$4" "$dir/iTunes_Control/Music/F01/IJKL.mp3"
cp "$5" "$dir/iTunes_Control/Music/F01/MNOP.mp3"
cp "$6" "$dir/Recordings/20120314 101500.m4a"
printf 'SerialNumber=STANDIN0001\nDeviceName=Stand-in iPhone\nProductType=iPhone3,1\n' > "$dir/DeviceValues.txt"
rm -f "$dir/iTunes_Control/iTunes/MediaLibrary.sqlitedb"
pid=101
for file in "$2" "$3" "$4" "$5"; do
	echo ".parameter set @size$pid $(($(wc -c < "$file")))"
	pid=$((pid + 1))
done | cat - "$(dirname "$0")/phone.sql" | sqlite3 "$dir/iTunes_Control/iTunes/MediaLibrary.sqlitedb"
