-- data.rdb: date reminders (read through SysRDB). Empty.
create table reminders (id integer primary key autoincrement, reminderdate datetime, description text collate nocase);
