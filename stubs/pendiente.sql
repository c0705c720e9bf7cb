-- Sample pending document, as the program that starts this one leaves it: a boleta, type 39,
-- folio 1001. Boleta_64 holds base64("39;1001;76543210-K;EMPRESA EJEMPLO LTDA"), the format that
-- the DTE service stand-in (CapturaDte/Program.vb) reads.
DELETE FROM fnza_temp_boleta_electronica;
INSERT INTO fnza_temp_boleta_electronica (boleta, Boleta_64, PathBd, sector, emitida)
VALUES ('B1001', 'Mzk7MTAwMTs3NjU0MzIxMC1LO0VNUFJFU0EgRUpFTVBMTyBMVERBCg==', 'EMPRESA01', 'SECTOR1', 0);
