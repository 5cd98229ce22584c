-- Sample rows for one target program, UPDTARGET: installed 1.100 (stubs/target/UPDTARGET.ini),
-- newest 1.200, served from the FTP folder stubs/ftp/UPDTARGET.
REPLACE INTO updata_header (project, pg_name, pg_path, pg_ini, address)
VALUES ('UPDTARGET', 'サンプル販売管理システム', 'target', 'UPDTARGET.ini', 'UPDTARGET');

DELETE FROM updata_body WHERE project = 'UPDTARGET';
INSERT INTO updata_body (project, version, upddate, updtext) VALUES
('UPDTARGET', 1.000, '2026-04-01 09:00:00', '初版リリース'),
('UPDTARGET', 1.100, '2026-07-15 10:30:00', '売上一覧の印刷に対応しました。\n得意先マスタの検索を速くしました。'),
('UPDTARGET', 1.200, '2026-11-20 14:00:00', '請求書の様式を変更しました。\n消費税の端数処理を選べるようにしました。\n起動時のエラーを修正しました。');
