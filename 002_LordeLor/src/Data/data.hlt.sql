-- data.hlt: highlights and topics.
create table highlights ([version] text collate nocase, verseid integer, [start] integer, [end] integer, hcolor text collate nocase, zcolor integer default 0);
create table topics (topicid integer primary key, topic text collate nocase, [default] integer default 0);
create table topicverses (topicid integer, bookid integer, chapter integer, s_verse integer, e_verse integer);
insert into topics (topicid, topic, [default]) values (1, 'Salvation', 1);
