create table topics (topicid integer primary key autoincrement, topic text collate nocase, [default] integer default 0);
create table topicverses (topicid integer, bookid integer, chapter integer, s_verse integer, e_verse integer);
create table highlights ([version] text collate nocase, verseid integer, [start] integer, [end] integer, hcolor text collate nocase, zcolor integer default 0);
