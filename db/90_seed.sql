-- What a first login needs and no page enters: the company and the login user 'sa' with its period and rights.
INSERT INTO firma (name, tax_number, vat_number, bulstat, city) VALUES ('Фирма ЕООД', '123456789', 'BG123456789', '123456789', 'София');
INSERT INTO usersa (account_name, c_date1, c_date2, t_date, f_contir, f_edit_contir, f_auto_contir, f_administrator,
  f_aspravki, f_anomen, f_pspravki, f_pnomen, f_red_out, flag_of, flag_ck, name, f_spravki_type, f_contir_date_mode)
VALUES ('sa', '2026-01-01', '2026-12-31', '2026-12-15', true, true, true, true, true, true, true, true, true, true, false,
  'Администратор', true, true);

-- The codes the document pages write themselves (no counterparty, no order, folder 0 of con_cont, the home
-- currency of oschet), so that the form's lists hold the values its documents carry.
INSERT INTO company (tax_number, name) VALUES ('0000000000', 'Без контрагент');
INSERT INTO orders (order_id, des) VALUES ('0000000000', 'Без поръчка');
INSERT INTO papki (papka_id, des) VALUES (0, 'Без папка');
INSERT INTO measure (measure_id, des) VALUES ('ЛВ.', 'лев');
