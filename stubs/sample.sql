-- Sample data for trying MT2116 (stand-in for a company's live data): company 1, three stores,
-- time bands, three weeks of sales.
INSERT INTO systm VALUES (1, 4, 20);
INSERT INTO tenpo VALUES (1, 101, '本店'), (1, 102, '駅前店'), (1, 103, '郊外店');
INSERT INTO sname (kaisya, main, sub, nm) VALUES
 (1, 5, 10, '10時～12時'), (1, 5, 12, '12時～14時'), (1, 5, 14, '14時～16時'), (1, 5, 16, '16時～18時'), (1, 5, 18, '18時～20時');
INSERT INTO urtzm (urdate, tenpo, tzone, bumon, kyaku, kosu, urkei)
SELECT to_char(d, 'YYYYMMDD')::integer, t, z, 1 + (t + z) % 5, 5 + (t + z) % 7, 10 + (t * z) % 23,
       1000 * (10 + (t * z + extract(dow FROM d)::integer * 7) % 37)
  FROM generate_series(current_date - 20, current_date, interval '1 day') AS d,
       (VALUES (101), (102), (103)) AS s(t), (VALUES (10), (12), (14), (16), (18)) AS b(z);
