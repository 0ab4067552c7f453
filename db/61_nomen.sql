-- What the nomenclature pages (005) need besides db/10_tables.sql: the price of an order (cenaTextBox).
ALTER TABLE orders ADD cena numeric(19,4) NOT NULL DEFAULT 0;
