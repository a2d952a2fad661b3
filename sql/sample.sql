-- A small sample for trying the approval list: one business unit, codes, departments, a doctor,
-- four patients, and outpatient and inpatient claims over the last six weeks (approved,
-- unapproved, one failure-time, one waiting for cancel, one cancelled). sql/registry.txt is the
-- web-service stand-in's matching registry. example/run.sh adds the settings of this computer.
SET NAMES utf8mb4;
-- Claim dates count back from the day the sample is loaded (@d0 is that day).
SET @d0 = DATE_FORMAT(CURDATE() - INTERVAL 0 DAY, '%Y%m%d');
SET @d1 = DATE_FORMAT(CURDATE() - INTERVAL 1 DAY, '%Y%m%d');
SET @d4 = DATE_FORMAT(CURDATE() - INTERVAL 4 DAY, '%Y%m%d');
SET @d5 = DATE_FORMAT(CURDATE() - INTERVAL 5 DAY, '%Y%m%d');
SET @d14 = DATE_FORMAT(CURDATE() - INTERVAL 14 DAY, '%Y%m%d');
SET @d15 = DATE_FORMAT(CURDATE() - INTERVAL 15 DAY, '%Y%m%d');
SET @d25 = DATE_FORMAT(CURDATE() - INTERVAL 25 DAY, '%Y%m%d');
SET @d30 = DATE_FORMAT(CURDATE() - INTERVAL 30 DAY, '%Y%m%d');
SET @d35 = DATE_FORMAT(CURDATE() - INTERVAL 35 DAY, '%Y%m%d');
SET @d42 = DATE_FORMAT(CURDATE() - INTERVAL 42 DAY, '%Y%m%d');
SET @d44 = DATE_FORMAT(CURDATE() - INTERVAL 44 DAY, '%Y%m%d');

INSERT INTO saup VALUES ('01', '예시의원', '12345678', '');
INSERT INTO doctor VALUES ('D01', '정의사', '01');
INSERT INTO kwamok VALUES ('01', '내과'), ('02', '신경과'), ('23', '가정의학과');
INSERT INTO code VALUES
  ('종별', '1', '의료급여1종'), ('종별', '2', '의료급여2종'), ('종별', '4', '의료급여1종(M011)'), ('종별', '7', '2종(임산부)'),
  ('유형', '04', '건강보험'), ('유형', '05', '의료급여'), ('유형', '06', '일반'),
  ('협진', '0', '정상청구'), ('협진', '1', '상병후관리'),
  ('퇴원구분', '1', '퇴원'), ('퇴원구분', '2', '중간청구'), ('퇴원구분', '9', '외래');
INSERT INTO svrsetup VALUES ('00', '079', 'cert-user'), ('00', '080', 'cert-password'), ('00', '171', ''), ('00', '172', '');
INSERT INTO computer VALUES ('CLINIC-PC1', '10', '10.0.19045'), ('CLINIC-PC2', '7', '6.1.7601');

INSERT INTO wj VALUES ('00000001', '김민수', '8001011234567'), ('00000002', '이영희', '9002022345678'),
  ('00000003', '박철수', '7503031234561'), ('00000004', '최지은', '8504042345672');

INSERT INTO nmessage4 (msg4_saup, msg4_weibgu, msg4_chart, msg4_yuhyung, msg4_jinchal, msg4_ymd, msg4_kwamok, msg4_gubun,
  msg4_jumin, msg4_suname, msg4_jongbl, msg4_ilsu, msg4_toyakilsu, msg4_bonkumak, msg4_dmdkumak, msg4_chungkumak,
  msg4_skcode, msg4_disnumber, msg4_admnumber, msg4_admdisnumber, msg4_admilsu, msg4_admtoyakilsu, msg4_admbonkumak,
  msg4_admdmdkumak, msg4_admchungkumak, msg4_admskcode, msg4_admdate) VALUES
  ('01', '2', '00000001', '05', 'D01', @d42, '01', '1', '8001011234567', '김민수', '1', 1, 3, 1000, 5000, 6000, 'J00', '12345678202611039000001', 'A20261103093000001', '12345678202611039000001', 1, 3, 1000, 5000, 6000, 'J00', '20261103093000'),
  ('01', '2', '00000002', '05', 'D01', @d42, '01', '1', '9002022345678', '이영희', '2', 1, 0, 1500, 4000, 5500, 'K29', '12345678202611039000002', 'A20261103094000002', '12345678202611039000002', 1, 0, 1500, 4000, 5500, 'K29', '20261103094000'),
  ('01', '2', '00000001', '05', 'D01', @d25, '01', '1', '8001011234567', '김민수', '1', 1, 7, 1000, 8000, 9000, 'I10', '12345678202611209000001', 'A20261120101500003', '12345678202611209000001', 1, 7, 1000, 8000, 9000, 'I10', '20261120101500'),
  ('01', '2', '00000003', '05', 'D01', @d0, '23', '1', '7503031234561', '박철수', '1', 1, 5, 0, 7000, 7000, 'E11', '12345678202612029000001', 'A20261202110000004', '12345678202612029000001', 1, 5, 0, 7000, 7000, 'E11', '20261202110000'),
  ('01', '2', '00000004', '05', 'D01', @d0, '01', '0', '8504042345672', '최지은', '7', 1, 0, 500, 3000, 3500, 'O26', '', '', '', 0, 0, 0, 0, 0, '', ''),
  ('01', '2', '00000003', '05', 'D01', @d5, '23', '2', '7503031234561', '박철수', '1', 1, 3, 0, 6000, 6000, 'E11', '12345678202612109000001', '', '', 0, 0, 0, 0, 0, '', '20261210140000'),
  ('01', '2', '00000002', '05', 'D01', @d4, '02', '3', '9002022345678', '이영희', '2', 1, 0, 1500, 4500, 6000, 'G43', '12345678202612119000001', 'A20261211090000005', '12345678202612119000001', 1, 0, 1500, 4500, 6000, 'G43', '20261211090000'),
  ('01', '2', '00000001', '05', 'D01', @d1, '01', '4', '8001011234567', '김민수', '1', 1, 3, 1000, 5000, 6000, 'J00', '12345678202612149000001', 'A20261214093000006', '12345678202612149000001', 1, 3, 1000, 5000, 6000, 'J00', '20261214093000');

INSERT INTO nmessage4in (msg4_saup, msg4_weibgu, msg4_chart, msg4_yuhyung, msg4_ibymd, msg4_chymd, msg4_teymd, msg4_jabo,
  msg4_kwamok, msg4_gubun, msg4_jumin, msg4_suname, msg4_jongbl, msg4_ingubun, msg4_ilsu, msg4_toyakilsu, msg4_bonkumak,
  msg4_dmdkumak, msg4_chungkumak, msg4_skcode, msg4_disnumber, msg4_admnumber, msg4_admdisnumber, msg4_admilsu,
  msg4_admtoyakilsu, msg4_admbonkumak, msg4_admdmdkumak, msg4_admchungkumak, msg4_admskcode, msg4_admdate) VALUES
  ('01', '1', '00000003', '05', @d44, @d30, @d30, '0', '23', '1', '7503031234561', '박철수', '1', '1', 15, 15, 30000, 120000, 150000, 'E11', '12345678202611159100001', 'A20261115170000007', '12345678202611159100001', 15, 15, 30000, 120000, 150000, 'E11', '20261115170000'),
  ('01', '1', '00000001', '05', @d35, @d15, @d15, '0', '01', '1', '8001011234567', '김민수', '1', '2', 21, 21, 20000, 90000, 110000, 'J18', '12345678202611309100001', 'A20261130180000008', '12345678202611309100001', 21, 21, 20000, 90000, 110000, 'J18', '20261130180000'),
  ('01', '1', '00000002', '05', @d25, @d15, @d15, '0', '02', '1', '9002022345678', '이영희', '2', '1', 11, 11, 15000, 60000, 75000, 'G43', '12345678202611309100002', 'A20261130181000009', '12345678202611309100002', 11, 11, 15000, 60000, 75000, 'G43', '20261130181000'),
  ('01', '1', '00000004', '05', @d14, @d5, @d5, '0', '01', '0', '8504042345672', '최지은', '7', '1', 10, 10, 5000, 40000, 45000, 'O80', '', '', '', 0, 0, 0, 0, 0, '', '');
