-- The swnotes database: plain SQL that SQL Server and SQLite both take.
create table screens (screen_id int primary key, name varchar(100));
create table screen_part (screen_part_id int primary key, screen_id int, description varchar(100));
create table notes (notes_id int primary key, patient_id int, screen_id int, misc_key_id int, screen_part_id int,
    converted_notes text, hand_notes image, create_dt datetime default CURRENT_TIMESTAMP);
-- The SQL that fills each swComboBox, by its ZComboBoxId: first column the value, second the text.
create table combo_box (combo_box_id int primary key, sql_text varchar(1000));
create table audit (screen_id int, patient_id int, misc_key_id int, record_id int, action varchar(50),
    description varchar(1000), table_name varchar(100), details varchar(1000), audit_dt datetime default CURRENT_TIMESTAMP);

insert into screens (screen_id, name) values (1, 'Notes'), (2, 'Examination'), (3, 'History');
insert into screen_part (screen_part_id, screen_id, description) values
    (1, 1, 'General'), (2, 1, 'Phone call'), (3, 1, 'Letter'), (4, 2, 'Blood pressure'), (5, 3, 'Allergies');
insert into combo_box (combo_box_id, sql_text) values
    (30, 'select screen_part_id, description from screen_part order by screen_part_id');
