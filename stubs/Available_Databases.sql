-- The table that QueryBase.GetDataBases reads: one row a database offered on the server.
CREATE TABLE IF NOT EXISTS Available_Databases (
  AvlDB_Name VARCHAR(255) NOT NULL,
  AvlDB_Prefix VARCHAR(50) NOT NULL
);
INSERT INTO Available_Databases (AvlDB_Name, AvlDB_Prefix) VALUES
  ('World Data', 'WLD'),
  ('Census 2020', 'CEN');
