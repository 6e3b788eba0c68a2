-- wxr.db: reference studies and their attached files. Empty.
create table abReference (refid integer primary key autoincrement, title text, notes text, datestamp datetime);
create table abFiles (fileid integer primary key autoincrement, itemtype text, itemid integer, location text, filename text, originalname text, datestamp datetime, title text);
