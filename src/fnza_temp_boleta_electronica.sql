CREATE TABLE IF NOT EXISTS fnza_temp_boleta_electronica (
  boleta VARCHAR(20),
  Boleta_64 TEXT,
  PathBd VARCHAR(100),
  sector VARCHAR(50),
  emitida TINYINT
);
