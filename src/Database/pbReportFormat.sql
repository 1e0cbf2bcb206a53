-- Report layouts saved by clsReportFormat (MariaDB/MySQL): table pbReportFormat and procedure sppb_SavepbReportFormat.
CREATE TABLE IF NOT EXISTS pbReportFormat (
    RecNo INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    Title VARCHAR(200) NOT NULL DEFAULT '',
    FormatName VARCHAR(200) NOT NULL DEFAULT '',
    ReportFormat LONGBLOB NULL,
    KEY IX_pbReportFormat_Title (Title)
) DEFAULT CHARSET = utf8mb4;

DROP PROCEDURE IF EXISTS sppb_SavepbReportFormat;
DELIMITER //
-- Updates the row RecNo names, or inserts a new one when there is none, and returns its RecNo.
-- Parameter names match the callers' "@RecNo", "@Title", ...; columns are qualified (t.) so they are not taken for the parameters.
CREATE PROCEDURE sppb_SavepbReportFormat(
    INOUT RecNo INT,
    IN Title VARCHAR(200),
    IN FormatName VARCHAR(200),
    IN ReportFormat LONGBLOB)
BEGIN
    IF EXISTS (SELECT 1 FROM pbReportFormat t WHERE t.RecNo = RecNo) THEN
        UPDATE pbReportFormat t SET t.Title = Title, t.FormatName = FormatName, t.ReportFormat = ReportFormat
            WHERE t.RecNo = RecNo;
    ELSE
        INSERT INTO pbReportFormat (Title, FormatName, ReportFormat) VALUES (Title, FormatName, ReportFormat);
        SET RecNo = LAST_INSERT_ID();
    END IF;
END //
DELIMITER ;
