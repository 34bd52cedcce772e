-- Sample call detail records for the SQL Server stand-in. dateTimeOrigination is in Unix seconds
-- (UTC), set relative to the day the stand-in starts so that the calls lie in the last few days;
-- duration is in seconds.
create table CallDetailRecord (
    globalCallID_callID integer primary key,
    callingPartyNumber text,
    originalCalledPartyNumber text,
    finalCalledPartyNumber text,
    dateTimeOrigination integer,
    duration integer
);
insert into CallDetailRecord values
    (1, '5550100', '2001', '2001', strftime('%s', 'now', 'start of day', '-4 days', '+12 hours'), 42),
    (2, '5550100', '2001', '2001', strftime('%s', 'now', 'start of day', '-3 days', '+9 hours'), 65),
    (3, '5550100', '2002', '4001', strftime('%s', 'now', 'start of day', '-3 days', '+14 hours', '+30 minutes'), 125),
    (4, '5550111', '2001', '2001', strftime('%s', 'now', 'start of day', '-2 days', '+8 hours', '+15 minutes'), 30),
    (5, '5550100', '2001', '2001', strftime('%s', 'now', 'start of day', '-2 days', '+10 hours'), 600),
    (6, '5550122', '3005', '3005', strftime('%s', 'now', 'start of day', '-2 days', '+23 hours', '+30 minutes'), 45),
    (7, '5550100', '3005', '4001', strftime('%s', 'now', 'start of day', '-1 days', '+30 minutes'), 15),
    (8, '5550111', '2002', '2002', strftime('%s', 'now', 'start of day', '-1 days', '+11 hours', '+45 minutes'), 240),
    (9, '5550100', '2002', '2002', strftime('%s', 'now', 'start of day', '-1 days', '+16 hours', '+20 minutes'), 90),
    (10, '5550122', '2001', '4001', strftime('%s', 'now', 'start of day', '-1 days', '+18 hours', '+5 minutes'), 5),
    (11, '5550100', '2001', '2001', strftime('%s', 'now', 'start of day', '+8 hours'), 300),
    (12, '5550111', '3005', '3005', strftime('%s', 'now', 'start of day', '+9 hours', '+10 minutes'), 75),
    (13, '5550100', '2002', '4001', strftime('%s', 'now', 'start of day', '+10 hours', '+40 minutes'), 3601);
