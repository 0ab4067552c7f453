-- The codes the document pages write themselves (no counterparty, no order, folder 0 of con_cont, the home
-- currency of oschet), so that the form's lists hold the values its documents carry.
INSERT INTO company (tax_number, name) VALUES ('0000000000', 'Без контрагент') ON CONFLICT DO NOTHING;
INSERT INTO orders (order_id, des) VALUES ('0000000000', 'Без поръчка') ON CONFLICT DO NOTHING;
INSERT INTO papki (papka_id, des) VALUES (0, 'Без папка') ON CONFLICT DO NOTHING;
INSERT INTO measure (measure_id, des) VALUES ('ЛВ.', 'лев') ON CONFLICT DO NOTHING;
