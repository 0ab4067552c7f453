-- Lots with their account.
CREATE VIEW account_account_partidi AS
SELECT p.uniq_part, a.account, a.sub_account, a.des, p.p1_id, p.p2_id, p.p3_id, a.type_id, p.measure_id
FROM accounts a JOIN account_partidi p ON p.account = a.account AND p.sub_account = a.sub_account;

-- Postings with their lot. Ordinals 0-14 are read by the mobile pages; account is the account and the
-- sub-account, three digits each ("401002"); name is the deal: its opening document's i_cert in ten digits
-- (what find_uniq_cor reads back) and the counterparty.
CREATE VIEW chron_debit_kredit_internet AS
SELECT h.debit, h.kredit, h.debit_mat, h.kredit_mat, h.flag_dk::int::tinyint AS flag_dk,
  h.uniq_cont, h.uniq_part, h.uniq_cor, h.uniq_chro,
  coalesce(lpad(p.account::text, 3, '0') || lpad(p.sub_account::text, 3, '0'), '')::varchar(6) AS account,
  p.p1_id, p.p2_id, p.p3_id, a.des,
  (lpad(d.i_cert::text, 10, '0') || ' ' || coalesce(co.name, ''))::varchar(111) AS name,
  c.contir_date, c.doc_id, c.doc_nom, c.i_cert, c.f_hron, c.note
FROM chron h JOIN contir c ON c.uniq_cont = h.uniq_cont
LEFT JOIN account_partidi p ON p.uniq_part = h.uniq_part
LEFT JOIN accounts a ON a.account = p.account AND a.sub_account = p.sub_account
LEFT JOIN contir d ON d.uniq_cont = h.uniq_cor
LEFT JOIN company co ON co.tax_number = d.tax_number;

-- Deals: the postings of an account that name the same opening document (uniq_cor); balance = debit - kredit.
CREATE VIEW contir_chron_40_sdelka AS
SELECT p.account, p.sub_account, h.uniq_cor, d.i_cert, d.tax_number, coalesce(co.name, '')::varchar(100) AS name,
  d.doc_nom, d.doc_date, sum(h.debit) AS debit, sum(h.kredit) AS kredit, sum(h.debit - h.kredit) AS balance,
  sum(h.debit_mat) AS debit_mat, sum(h.kredit_mat) AS kredit_mat, sum(h.debit_mat - h.kredit_mat) AS balance_mat
FROM chron h JOIN account_partidi p ON p.uniq_part = h.uniq_part
JOIN contir d ON d.uniq_cont = h.uniq_cor
LEFT JOIN company co ON co.tax_number = d.tax_number
GROUP BY p.account, p.sub_account, h.uniq_cor, d.i_cert, d.tax_number, co.name, d.doc_nom, d.doc_date;

-- Documents with the names of their type, counterparty, order and folder (the columns Document takes).
CREATE VIEW contir_internet AS
SELECT c.uniq_cont, c.contir_date, c.i_cert, c.doc_id, c.doc_nom, c.doc_date, c.papka_id, c.tax_number, c.note,
  c.f_hron, c.suma, c.order_id, c.val_id, c.fixing, c.suma_val, t.des AS desd, substring(co.name, 1, 30)::varchar(30) AS name,
  o.des AS deso, p.des AS desp, c.dds_base, c.dds_basep, c.dds_suma, c.dds_akciz, c.flag_auto, c.flag_of, c.flag_ck,
  c.create_date, c.anul_date, c.s_note, c.hostname, c.susername, c.flag_tertip, c.dds_date, c.i_chain
FROM contir c LEFT JOIN doctype t ON t.doc_id = c.doc_id LEFT JOIN company co ON co.tax_number = c.tax_number
LEFT JOIN orders o ON o.order_id = c.order_id LEFT JOIN papki p ON p.papka_id = c.papka_id;
