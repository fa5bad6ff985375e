#!/usr/bin/env bash
# Stand-in for the suite's Oracle server (README, Stand-ins): a private MariaDB 10.11 in sql_mode=ORACLE
# on 127.0.0.1:3391 (EV_DB_PORT), data in stubs/db/data, socket and logs in stubs/db/run, account ev with no
# password. start (the default) starts it when nothing answers on the port, creates the schema databases, in
# each of them the Oracle functions the engine lacks and the data-dictionary views the code reads, then loads
# every db/<schema>/*.sql not loaded before (schemas in the order below, files in name order). stop shuts it down.
# Usage: bash stubs/db/db.sh [start|stop]
set -euo pipefail
here="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
root="$(cd "$here/../.." && pwd)"
data="$here/data"; run="$here/run"; sock="$run/mariadbd.sock"; port="${EV_DB_PORT:-3391}"
schemas="evolution cinema concession borsellino tex wtic"
# databases that are no Oracle schema: left out of the ALL_* views
sysdbs="'mysql','information_schema','performance_schema','sys','stubs_meta','utl_match','dbms_random'"
# the objects this script adds to each schema: left out of the dictionary views
own="'TRUNC','TO_DATE','TO_NUMBER','ORA_TO_CHAR','SYS_EXTRACT_UTC','RAISE_APPLICATION_ERROR','USER_TABLES','USER_TAB_COLUMNS','USER_VIEWS',
'USER_SEQUENCES','USER_OBJECTS','ALL_OBJECTS','USER_INDEXES','ALL_INDEXES','ALL_IND_COLUMNS','USER_TRIGGERS',
'USER_PROCEDURES','USER_TYPES','ALL_CONSTRAINTS','ALL_CONS_COLUMNS'"

sql() { mariadb --protocol=tcp -h127.0.0.1 -P"$port" -uev --default-character-set=utf8mb4 "$@"; }
alive() { mariadb-admin --protocol=tcp -h127.0.0.1 -P"$port" -uev --connect-timeout=2 ping >/dev/null 2>&1; }

launch() {
  mkdir -p "$run"
  if [ ! -d "$data/mysql" ]; then
    # lower_case_table_names=1: Oracle names are case-insensitive (it can only be set here, at init)
    mariadb-install-db --no-defaults --datadir="$data" --user=root --auth-root-authentication-method=normal \
      --skip-test-db --lower-case-table-names=1 >"$run/install.log" 2>&1 || { cat "$run/install.log" >&2; exit 1; }
  fi
  # EMPTY_STRING_IS_NULL, NO_BACKSLASH_ESCAPES: Oracle takes '' as NULL and a backslash as a plain character;
  # collation utf8mb4_bin: Oracle compares case-sensitively; READ-COMMITTED: Oracle's isolation (readers never wait);
  # secure_file_priv, UMASK: LOAD_FILE of the data folder only (USER_OBJECTS reads the time of a view from its .frm)
  UMASK=0664 nohup setsid mariadbd --no-defaults --user=root --datadir="$data" --socket="$sock" --pid-file="$run/mariadbd.pid" \
    --bind-address=127.0.0.1 --port="$port" --skip-name-resolve --lower-case-table-names=1 \
    --sql-mode=ORACLE,EMPTY_STRING_IS_NULL,NO_BACKSLASH_ESCAPES --character-set-server=utf8mb4 --collation-server=utf8mb4_bin \
    --transaction-isolation=READ-COMMITTED --log-bin-trust-function-creators=1 --max-sp-recursion-depth=255 --explicit-defaults-for-timestamp=1 --max-allowed-packet=1G \
    --secure-file-priv="$data" --innodb-flush-log-at-trx-commit=2 --log-error="$run/error.log" \
    </dev/null >/dev/null 2>&1 9>&- &
  local pid=$!
  for _ in $(seq 1 120); do
    mariadb-admin --socket="$sock" -uroot ping >/dev/null 2>&1 && break
    kill -0 "$pid" 2>/dev/null || break
    sleep 0.5
  done
  mariadb --socket="$sock" -uroot -e "CREATE USER IF NOT EXISTS 'ev'@'127.0.0.1'; CREATE USER IF NOT EXISTS 'ev'@'localhost';
    GRANT ALL ON *.* TO 'ev'@'127.0.0.1' WITH GRANT OPTION; GRANT ALL ON *.* TO 'ev'@'localhost' WITH GRANT OPTION;" \
    2>/dev/null || { echo "db: the server did not start, see $run/error.log:" >&2; tail -15 "$run/error.log" >&2; exit 1; }
}

# shared objects: the Oracle packages the code calls (UTL_MATCH, DBMS_RANDOM) and the loaded-files record
common_sql() {
  cat <<'SQL'
SET SESSION sql_mode = '';
CREATE DATABASE IF NOT EXISTS stubs_meta;
CREATE TABLE IF NOT EXISTS stubs_meta.loaded_files (file VARCHAR(255) PRIMARY KEY, loaded_at DATETIME NOT NULL);
-- Oracle object types (the stand-in writes CREATE TYPE here, stubs/OracleClient/ObjectTypes.cs): an OBJECT with its
-- attribute list, or a COLLECTION (TABLE OF) of an object
CREATE TABLE IF NOT EXISTS stubs_meta.ora_types (owner VARCHAR(64) NOT NULL, type_name VARCHAR(128) NOT NULL,
  typecode VARCHAR(30) NOT NULL, attributes TEXT, elem_type VARCHAR(128), created DATETIME NOT NULL, PRIMARY KEY (owner, type_name));
-- a table function calls itself (as Oracle allows) through its procedure F$ROWS
SET GLOBAL max_sp_recursion_depth = 255;
CREATE DATABASE IF NOT EXISTS utl_match;
CREATE DATABASE IF NOT EXISTS dbms_random;
DELIMITER $$
-- the time MariaDB writes into a view's .frm (microseconds since 1970), for USER_OBJECTS.CREATED of a view
CREATE OR REPLACE FUNCTION stubs_meta.view_time(s VARCHAR(64), n VARCHAR(64)) RETURNS DATETIME
RETURN FROM_UNIXTIME(CAST(SUBSTRING_INDEX(SUBSTRING_INDEX(LOAD_FILE(CONCAT(@@datadir, s, '/', n, '.frm')),
  'timestamp=', -1), CHAR(10), 1) AS UNSIGNED) DIV 1000000)$$
CREATE OR REPLACE FUNCTION dbms_random.`value`(lo DOUBLE, hi DOUBLE) RETURNS DOUBLE NOT DETERMINISTIC
RETURN lo + RAND() * (hi - lo)$$
-- Levenshtein distance as 0..100, 100 = equal
CREATE OR REPLACE FUNCTION utl_match.edit_distance_similarity(s1 VARCHAR(2000), s2 VARCHAR(2000)) RETURNS INT DETERMINISTIC
BEGIN
  DECLARE n, m, i, j, best INT;
  DECLARE prev, cur TEXT;
  IF s1 IS NULL OR s2 IS NULL THEN RETURN 0; END IF;
  SET n = CHAR_LENGTH(s1), m = CHAR_LENGTH(s2);
  IF n = 0 OR m = 0 THEN RETURN IF(n = m, 100, 0); END IF;
  SET prev = '', j = 0;
  WHILE j <= m DO SET prev = CONCAT(prev, LPAD(j, 5, '0')), j = j + 1; END WHILE;
  SET i = 1;
  WHILE i <= n DO
    SET cur = LPAD(i, 5, '0'), j = 1;
    WHILE j <= m DO
      SET best = LEAST(SUBSTRING(prev, j * 5 + 1, 5) + 1, SUBSTRING(cur, (j - 1) * 5 + 1, 5) + 1,
        SUBSTRING(prev, (j - 1) * 5 + 1, 5) + IF(SUBSTRING(s1, i, 1) = SUBSTRING(s2, j, 1), 0, 1));
      SET cur = CONCAT(cur, LPAD(best, 5, '0')), j = j + 1;
    END WHILE;
    SET prev = cur, i = i + 1;
  END WHILE;
  RETURN ROUND(100 - SUBSTRING(prev, m * 5 + 1, 5) * 100 / GREATEST(n, m));
END$$
DELIMITER ;
SQL
}

# the dictionary's objects of the schemas matching the filter $1 (e.g. "= 'cinema'")
objects_sql() {
  cat <<SQL
SELECT UPPER(TABLE_SCHEMA) AS OWNER, UPPER(TABLE_NAME) AS OBJECT_NAME,
  CASE TABLE_TYPE WHEN 'VIEW' THEN 'VIEW' WHEN 'SEQUENCE' THEN 'SEQUENCE' ELSE 'TABLE' END AS OBJECT_TYPE,
  IF(TABLE_TYPE = 'VIEW', stubs_meta.view_time(TABLE_SCHEMA, TABLE_NAME), CREATE_TIME) AS CREATED,
  IF(TABLE_TYPE = 'VIEW', stubs_meta.view_time(TABLE_SCHEMA, TABLE_NAME), CREATE_TIME) AS LAST_DDL_TIME,
  'VALID' AS STATUS
FROM information_schema.TABLES WHERE TABLE_SCHEMA $1 AND TABLE_NAME NOT IN ($own)
UNION ALL
SELECT UPPER(ROUTINE_SCHEMA), UPPER(ROUTINE_NAME), ROUTINE_TYPE, CREATED, LAST_ALTERED, 'VALID'
FROM information_schema.ROUTINES WHERE ROUTINE_SCHEMA $1 AND ROUTINE_NAME NOT IN ($own) AND ROUTINE_NAME NOT LIKE '%\$ROWS'
UNION ALL
SELECT UPPER(TRIGGER_SCHEMA), UPPER(TRIGGER_NAME), 'TRIGGER', CREATED, CREATED, 'VALID'
FROM information_schema.TRIGGERS WHERE TRIGGER_SCHEMA $1
SQL
}

# Oracle names of a MariaDB index/constraint: the primary key has none, it gets PK_<table>
keyname() { echo "IF($1 = 'PRIMARY', CONCAT('PK_', UPPER(TABLE_NAME)), UPPER($1))"; }

# functions and dictionary views of schema $1
schema_sql() {
  local s="$1" in="= '$1'" all="NOT IN ($sysdbs)"
  cat <<SQL
SET SESSION sql_mode = '';
CREATE DATABASE IF NOT EXISTS $s CHARACTER SET utf8mb4 COLLATE utf8mb4_bin;
USE $s;
DELIMITER \$\$
-- TRUNC(date): the day at 00:00 (the code truncates dates only)
CREATE OR REPLACE FUNCTION TRUNC(d DATETIME) RETURNS DATETIME DETERMINISTIC
RETURN CAST(CAST(d AS DATE) AS DATETIME)\$\$
-- TO_DATE(text, Oracle mask): DD MM MON MONTH YY YYYY RR RRRR HH HH12 HH24 MI SS AM PM DY DAY; any punctuation
-- separates; a missing day is the 1st, a missing month or year the current one (as in Oracle)
CREATE OR REPLACE FUNCTION TO_DATE(s VARCHAR(255), fmt VARCHAR(255)) RETURNS DATETIME
BEGIN
  DECLARE f, v VARCHAR(600);
  DECLARE r DATETIME;
  IF s IS NULL OR s = '' THEN RETURN NULL; END IF;
  SET f = UPPER(IFNULL(fmt, 'DD-MON-RR'));
  SET f = REPLACE(REPLACE(REPLACE(REPLACE(REPLACE(f, 'HH24', '%H'), 'HH12', '%h'), 'HH', '%h'), 'MI', '%i'), 'MONTH', '%M');
  SET f = REPLACE(REPLACE(REPLACE(REPLACE(REPLACE(f, 'MON', '%b'), 'MM', '%m'), 'YYYY', '%Y'), 'RRRR', '%Y'), 'YY', '%y');
  SET f = REPLACE(REPLACE(REPLACE(REPLACE(REPLACE(f, 'RR', '%y'), 'DAY', '%W'), 'DD', '%d'), 'DY', '%a'), 'SS', '%s');
  SET f = REPLACE(REPLACE(f, 'AM', '%p'), 'PM', '%p');
  SET f = REPLACE(REPLACE(REPLACE(REPLACE(REPLACE(f, '/', '-'), '.', '-'), ':', '-'), ',', '-'), ';', '-');
  SET v = REPLACE(REPLACE(REPLACE(REPLACE(REPLACE(TRIM(s), '/', '-'), '.', '-'), ':', '-'), ',', '-'), ';', '-');
  IF INSTR(f, '%d') = 0 THEN SET f = CONCAT('%d ', f), v = CONCAT('01 ', v); END IF;
  IF INSTR(f, '%m') + INSTR(f, '%b') + INSTR(f, '%M') = 0 THEN
    SET f = CONCAT('%m ', f), v = CONCAT(MONTH(NOW()), ' ', v);
  END IF;
  IF INSTR(f, '%Y') + INSTR(f, '%y') = 0 THEN SET f = CONCAT('%Y ', f), v = CONCAT(YEAR(NOW()), ' ', v); END IF;
  SET r = STR_TO_DATE(v, f);
  IF r IS NULL OR r + INTERVAL 0 SECOND IS NULL THEN
    SIGNAL SQLSTATE '22007' SET MESSAGE_TEXT = 'ORA-01861: literal does not match format string';
  END IF;
  RETURN r;
END\$\$
-- TO_NUMBER(text): an invalid number fails as in Oracle
CREATE OR REPLACE FUNCTION TO_NUMBER(s VARCHAR(255)) RETURNS DOUBLE DETERMINISTIC
BEGIN
  IF s IS NULL OR TRIM(s) = '' THEN RETURN NULL; END IF;
  IF TRIM(s) NOT REGEXP '^[+-]?([0-9]+[.]?[0-9]*|[.][0-9]+)([eE][+-]?[0-9]+)?\$' THEN
    SIGNAL SQLSTATE '22018' SET MESSAGE_TEXT = 'ORA-01722: invalid number';
  END IF;
  RETURN CAST(TRIM(s) AS DOUBLE);
END\$\$
-- TO_CHAR of a number or a date (the engine's own TO_CHAR takes dates only): ORA_TO_CHAR(x, NULL) is x as text
-- (a decimal number as Oracle writes it: 22.50 as 22.5, 0.5 as .5), a number mask (9 0 , . G D, FM) formats as
-- Oracle does (sign column, '#'s on overflow), others are date masks
CREATE OR REPLACE FUNCTION ORA_TO_CHAR(v VARCHAR(4000), fmt VARCHAR(255)) RETURNS VARCHAR(4000) DETERMINISTIC
BEGIN
  DECLARE m, ip, r, i VARCHAR(255);
  DECLARE n DECIMAL(65, 30);
  DECLARE fm, dp, z INT DEFAULT 0;
  IF v IS NULL OR fmt IS NULL AND v NOT REGEXP '^-?[0-9]*[.][0-9]+\$' THEN RETURN v; END IF;
  IF fmt IS NULL THEN
    SET r = TRIM(TRAILING '.' FROM TRIM(TRAILING '0' FROM v));
    RETURN IF(r LIKE '0.%', SUBSTRING(r, 2), IF(r LIKE '-0.%', CONCAT('-', SUBSTRING(r, 3)), r));
  END IF;
  SET m = UPPER(fmt);
  IF m LIKE 'FM%' THEN SET fm = 1, m = SUBSTRING(m, 3); END IF;
  IF m = '' OR m NOT REGEXP '^[09,.GD]+\$' THEN RETURN TO_CHAR(v, fmt); END IF;
  SET m = REPLACE(REPLACE(m, 'G', ','), 'D', '.');
  SET n = CAST(v AS DECIMAL(65, 30));
  SET dp = IF(INSTR(m, '.') > 0, CHAR_LENGTH(m) - INSTR(m, '.'), 0);
  SET ip = IF(INSTR(m, '.') > 0, LEFT(m, INSTR(m, '.') - 1), m);
  SET r = FORMAT(ABS(n), dp, 'en_US');
  SET i = REPLACE(SUBSTRING_INDEX(r, '.', 1), ',', '');
  IF CHAR_LENGTH(i) > CHAR_LENGTH(REPLACE(ip, ',', '')) AND NOT (i = '0' AND dp > 0) THEN
    RETURN REPEAT('#', CHAR_LENGTH(m) + 1);
  END IF;
  SET z = INSTR(ip, '0');
  IF z > 0 THEN
    SET i = LPAD(i, CHAR_LENGTH(REPLACE(SUBSTRING(ip, z), ',', '')), '0');
  ELSEIF i = '0' AND dp > 0 THEN
    SET i = '';
  END IF;
  IF INSTR(ip, ',') > 0 AND z = 0 AND i <> '' THEN SET i = SUBSTRING_INDEX(r, '.', 1); END IF;
  SET r = CONCAT(IF(n < 0, '-', IF(fm = 1, '', ' ')), i, IF(dp > 0, CONCAT('.', SUBSTRING_INDEX(r, '.', -1)), ''));
  RETURN IF(fm = 1, r, LPAD(r, CHAR_LENGTH(m) + 1, ' '));
END\$\$
CREATE OR REPLACE FUNCTION SYS_EXTRACT_UTC(t DATETIME(6)) RETURNS DATETIME(6) NOT DETERMINISTIC
RETURN CONVERT_TZ(t, @@session.time_zone, '+00:00')\$\$
-- RAISE_APPLICATION_ERROR(-20001, 'text') fails with the message 'ORA-20001: text'
CREATE OR REPLACE PROCEDURE RAISE_APPLICATION_ERROR(code INT, msg VARCHAR(2000))
BEGIN
  DECLARE m VARCHAR(2048) DEFAULT CONCAT('ORA', code, ': ', msg);
  SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = m;
END\$\$
DELIMITER ;
CREATE OR REPLACE VIEW USER_TABLES AS
SELECT UPPER(TABLE_NAME) AS TABLE_NAME, 'USERS' AS TABLESPACE_NAME, TABLE_ROWS AS NUM_ROWS, 'N' AS TEMPORARY
FROM information_schema.TABLES WHERE TABLE_SCHEMA $in AND TABLE_TYPE = 'BASE TABLE';
CREATE OR REPLACE VIEW USER_TAB_COLUMNS AS
SELECT UPPER(TABLE_NAME) AS TABLE_NAME, UPPER(COLUMN_NAME) AS COLUMN_NAME,
  CASE WHEN DATA_TYPE = 'varchar' THEN 'VARCHAR2' WHEN DATA_TYPE = 'char' THEN 'CHAR'
    WHEN DATA_TYPE IN ('decimal', 'double', 'int', 'bigint', 'smallint', 'tinyint', 'mediumint') THEN 'NUMBER'
    WHEN DATA_TYPE IN ('datetime', 'date') THEN 'DATE' WHEN DATA_TYPE = 'float' THEN 'FLOAT'
    WHEN DATA_TYPE = 'timestamp' THEN CONCAT('TIMESTAMP(', DATETIME_PRECISION, ')')
    WHEN DATA_TYPE LIKE '%blob' THEN 'BLOB' WHEN DATA_TYPE LIKE '%text' THEN 'CLOB'
    WHEN DATA_TYPE IN ('varbinary', 'binary') THEN 'RAW' ELSE UPPER(DATA_TYPE) END AS DATA_TYPE,
  CASE WHEN DATA_TYPE IN ('varchar', 'char', 'varbinary', 'binary') THEN CHARACTER_MAXIMUM_LENGTH
    WHEN DATA_TYPE IN ('datetime', 'date') THEN 7 WHEN DATA_TYPE = 'timestamp' THEN 11
    WHEN DATA_TYPE LIKE '%blob' OR DATA_TYPE LIKE '%text' THEN 4000 ELSE 22 END AS DATA_LENGTH,
  CASE WHEN DATA_TYPE = 'decimal' THEN NUMERIC_PRECISION WHEN DATA_TYPE = 'float' THEN 126 END AS DATA_PRECISION,
  CASE WHEN DATA_TYPE IN ('decimal', 'int', 'bigint', 'smallint', 'tinyint', 'mediumint') THEN NUMERIC_SCALE END AS DATA_SCALE,
  IF(IS_NULLABLE = 'YES', 'Y', 'N') AS NULLABLE, ORDINAL_POSITION AS COLUMN_ID, COLUMN_DEFAULT AS DATA_DEFAULT,
  IF(DATA_TYPE IN ('varchar', 'char'), CHARACTER_MAXIMUM_LENGTH, 0) AS CHAR_LENGTH
FROM information_schema.COLUMNS WHERE TABLE_SCHEMA $in AND TABLE_NAME NOT IN ($own)
  AND TABLE_NAME NOT IN (SELECT TABLE_NAME FROM information_schema.TABLES WHERE TABLE_SCHEMA $in AND TABLE_TYPE = 'SEQUENCE');
CREATE OR REPLACE VIEW USER_VIEWS AS
SELECT UPPER(TABLE_NAME) AS VIEW_NAME, CHAR_LENGTH(VIEW_DEFINITION) AS TEXT_LENGTH, VIEW_DEFINITION AS TEXT
FROM information_schema.VIEWS WHERE TABLE_SCHEMA $in AND TABLE_NAME NOT IN ($own);
CREATE OR REPLACE VIEW USER_SEQUENCES AS
SELECT UPPER(TABLE_NAME) AS SEQUENCE_NAME FROM information_schema.TABLES WHERE TABLE_SCHEMA $in AND TABLE_TYPE = 'SEQUENCE';
CREATE OR REPLACE VIEW USER_OBJECTS AS SELECT OBJECT_NAME, OBJECT_TYPE, CREATED, LAST_DDL_TIME, STATUS FROM (
$(objects_sql "$in")) o;
CREATE OR REPLACE VIEW ALL_OBJECTS AS
$(objects_sql "$all");
CREATE OR REPLACE VIEW USER_INDEXES AS
SELECT $(keyname INDEX_NAME) AS INDEX_NAME, 'NORMAL' AS INDEX_TYPE, UPPER(TABLE_SCHEMA) AS TABLE_OWNER,
  UPPER(TABLE_NAME) AS TABLE_NAME, 'TABLE' AS TABLE_TYPE, IF(NON_UNIQUE = 0, 'UNIQUE', 'NONUNIQUE') AS UNIQUENESS,
  'VALID' AS STATUS
FROM information_schema.STATISTICS WHERE TABLE_SCHEMA $in AND SEQ_IN_INDEX = 1;
CREATE OR REPLACE VIEW ALL_INDEXES AS
SELECT UPPER(INDEX_SCHEMA) AS OWNER, $(keyname INDEX_NAME) AS INDEX_NAME, 'NORMAL' AS INDEX_TYPE,
  UPPER(TABLE_SCHEMA) AS TABLE_OWNER, UPPER(TABLE_NAME) AS TABLE_NAME, 'TABLE' AS TABLE_TYPE,
  IF(NON_UNIQUE = 0, 'UNIQUE', 'NONUNIQUE') AS UNIQUENESS, 'VALID' AS STATUS
FROM information_schema.STATISTICS WHERE TABLE_SCHEMA $all AND SEQ_IN_INDEX = 1;
CREATE OR REPLACE VIEW ALL_IND_COLUMNS AS
SELECT UPPER(INDEX_SCHEMA) AS INDEX_OWNER, $(keyname INDEX_NAME) AS INDEX_NAME, UPPER(TABLE_SCHEMA) AS TABLE_OWNER,
  UPPER(TABLE_NAME) AS TABLE_NAME, UPPER(COLUMN_NAME) AS COLUMN_NAME, SEQ_IN_INDEX AS COLUMN_POSITION,
  IF(COLLATION = 'D', 'DESC', 'ASC') AS DESCEND
FROM information_schema.STATISTICS WHERE TABLE_SCHEMA $all;
CREATE OR REPLACE VIEW USER_TRIGGERS AS
SELECT UPPER(TRIGGER_NAME) AS TRIGGER_NAME, CONCAT(ACTION_TIMING, ' EACH ROW') AS TRIGGER_TYPE,
  EVENT_MANIPULATION AS TRIGGERING_EVENT, UPPER(EVENT_OBJECT_SCHEMA) AS TABLE_OWNER, 'TABLE' AS BASE_OBJECT_TYPE,
  UPPER(EVENT_OBJECT_TABLE) AS TABLE_NAME, 'ENABLED' AS STATUS, ACTION_STATEMENT AS TRIGGER_BODY
FROM information_schema.TRIGGERS WHERE TRIGGER_SCHEMA $in;
CREATE OR REPLACE VIEW USER_PROCEDURES AS
SELECT UPPER(ROUTINE_NAME) AS OBJECT_NAME, CAST(NULL AS CHAR(128)) AS PROCEDURE_NAME, ROUTINE_TYPE AS OBJECT_TYPE
FROM information_schema.ROUTINES WHERE ROUTINE_SCHEMA $in AND ROUTINE_NAME NOT IN ($own) AND ROUTINE_NAME NOT LIKE '%\$ROWS';
CREATE OR REPLACE VIEW USER_TYPES AS
SELECT type_name AS TYPE_NAME, typecode AS TYPECODE FROM stubs_meta.ora_types WHERE owner $in;
CREATE OR REPLACE VIEW ALL_CONSTRAINTS AS
SELECT UPPER(CONSTRAINT_SCHEMA) AS OWNER, $(keyname CONSTRAINT_NAME) AS CONSTRAINT_NAME,
  CASE CONSTRAINT_TYPE WHEN 'PRIMARY KEY' THEN 'P' WHEN 'UNIQUE' THEN 'U' WHEN 'FOREIGN KEY' THEN 'R' ELSE 'C' END
    AS CONSTRAINT_TYPE, UPPER(TABLE_NAME) AS TABLE_NAME, 'ENABLED' AS STATUS
FROM information_schema.TABLE_CONSTRAINTS WHERE CONSTRAINT_SCHEMA $all;
CREATE OR REPLACE VIEW ALL_CONS_COLUMNS AS
SELECT UPPER(CONSTRAINT_SCHEMA) AS OWNER, $(keyname CONSTRAINT_NAME) AS CONSTRAINT_NAME, UPPER(TABLE_NAME) AS TABLE_NAME,
  UPPER(COLUMN_NAME) AS COLUMN_NAME, ORDINAL_POSITION AS POSITION
FROM information_schema.KEY_COLUMN_USAGE WHERE CONSTRAINT_SCHEMA $all;
SQL
}

start() {
  mkdir -p "$run"; exec 9>"$run/start.lock"; flock 9   # one start at a time
  alive || launch
  local s f rel loaded n=0
  for s in "$root"/db/*/; do [ -d "$s" ] || continue; s="$(basename "$s")"
    case " $schemas " in *" $s "*) ;; *) schemas="$schemas $s" ;; esac
  done
  { common_sql; for s in $schemas; do schema_sql "$s"; done; } | sql >/dev/null
  loaded="$(sql -N -B -e "SELECT file FROM stubs_meta.loaded_files")"
  for s in $schemas; do
    for f in "$root/db/$s"/*.sql; do
      [ -e "$f" ] || continue
      rel="db/$s/$(basename "$f")"
      grep -qxF "$rel" <<<"$loaded" && continue
      sql "$s" <"$f" || { echo "db: loading $rel failed" >&2; exit 1; }
      sql -e "INSERT INTO stubs_meta.loaded_files VALUES ('$rel', NOW())"
      n=$((n + 1))
    done
  done
  echo "db: ready on 127.0.0.1:$port ($n new db file(s) loaded)"
}

stop() {
  alive || { echo "db: not running"; return 0; }
  mariadb-admin --protocol=tcp -h127.0.0.1 -P"$port" -uev shutdown
  for _ in $(seq 1 60); do alive || break; sleep 0.5; done
  echo "db: stopped"
}

case "${1:-start}" in
  start) start ;;
  stop) stop ;;
  *) echo "usage: $0 [start|stop]" >&2; exit 2 ;;
esac
