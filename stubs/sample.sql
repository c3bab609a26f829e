-- Sample master data for the local database (stand-in for the suite's masters).
INSERT INTO M_TENPO (KAISYA, CD, NM) VALUES
    (1, 101, '総務部'), (1, 102, '営業部'), (1, 103, '製造部')
ON CONFLICT DO NOTHING;

INSERT INTO M_TANTO (KAISYA, CD, NM, PASSWORD, LEVEL) VALUES
    (1, 1001, '山田 太郎', 0, 5), (1, 1002, '佐藤 花子', 1234, 3)
ON CONFLICT DO NOTHING;

INSERT INTO M_SONOTA (KAISYA, KIND, CD, NM) VALUES
    (1, 51, 11, '旅費交通費'), (1, 51, 12, '通信費'), (1, 51, 13, '消耗品費'),
    (1, 51, 14, '会議費'), (1, 51, 15, '交際費')
ON CONFLICT DO NOTHING;
