-- Tables of the database updatasever that the updater reads.
CREATE TABLE IF NOT EXISTS updata_header (
    project  VARCHAR(50)  NOT NULL PRIMARY KEY,
    pg_name  VARCHAR(100) NOT NULL,
    pg_path  VARCHAR(255) NOT NULL,
    pg_ini   VARCHAR(100) NOT NULL,
    address  VARCHAR(255) NOT NULL
);

CREATE TABLE IF NOT EXISTS updata_body (
    project  VARCHAR(50)  NOT NULL,
    version  DECIMAL(8,3) NOT NULL,
    upddate  DATETIME     NOT NULL,
    updtext  TEXT,
    PRIMARY KEY (project, version)
);
