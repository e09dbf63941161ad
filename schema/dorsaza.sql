-- DORSAZA schema for MariaDB (loaded by run.sh with sql_mode=MSSQL).

-- 002 DFCache, Database store: one row per cached item, id = "pipeline.cacheid.id", value = the
-- serialized item.
CREATE TABLE IF NOT EXISTS dalvotecCache (
  id VARCHAR(255) NOT NULL PRIMARY KEY,
  value LONGBLOB NULL
);
