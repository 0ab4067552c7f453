-- Stored procedures of the code as functions. Parameters are named as the callers name them (@p1 -> p1).
-- p1/p2 of the lists and reports: show documents whose flag_of equals p1 or p2 (1/0, as usersa.flag_of/flag_ck).
-- Dates in timestamp parameters arrive as text in the session's MM.dd.yyyy order; the VAT functions
-- take dd.MM.yyyy text, as dds.aspx and the dds report pages send it.

CREATE FUNCTION return_user(OUT p1 varchar) LANGUAGE sql STABLE AS 'SELECT session_user::varchar';

-- Documents of a period, one document, and the list of the mobile pages (p5: its filter, conditions each ending in "And").
CREATE FUNCTION contir_stored_internet(p1 integer, p2 integer, p3 timestamp, p4 timestamp) RETURNS SETOF contir_internet
LANGUAGE sql STABLE AS $$
  SELECT * FROM contir_internet WHERE contir_date BETWEEN p3 AND p4 AND (flag_of = (p1 <> 0) OR flag_of = (p2 <> 0))
  ORDER BY contir_date, i_cert $$;
CREATE FUNCTION contir_stored_internet_mobile(p1 integer, p2 integer, p3 timestamp, p4 timestamp, p5 text DEFAULT '') RETURNS SETOF contir_internet
LANGUAGE plpgsql STABLE AS $$ BEGIN
  RETURN QUERY EXECUTE 'SELECT * FROM contir_stored_internet($1, $2, $3, $4) WHERE ' || p5 || ' true' USING p1, p2, p3, p4;
END $$;
CREATE FUNCTION contir_stored_internet_uniq(p1 uuid) RETURNS SETOF contir_internet
LANGUAGE sql STABLE AS 'SELECT * FROM contir_internet WHERE uniq_cont = p1';

-- Totals of a document's postings: debit, credit, debit lines, all lines, debit and credit quantities.
CREATE FUNCTION chron_stored(p1 uuid)
RETURNS TABLE(debit numeric, kredit numeric, count_d integer, count_all integer, debit_mat double precision, kredit_mat double precision)
LANGUAGE sql STABLE AS $$
  SELECT coalesce(sum(debit), 0), coalesce(sum(kredit), 0), (count(*) FILTER (WHERE flag_dk))::integer, count(*)::integer,
    coalesce(sum(debit_mat), 0), coalesce(sum(kredit_mat), 0)
  FROM chron WHERE uniq_cont = p1 $$;

-- A document's postings with their lot and account (the table chron_account1 of crac_all); the parameter
-- is the document's uniq_cont. An empty-Guid uniq_cor reads as none.
CREATE FUNCTION chron_account_stored(Въведи_партида uuid)
RETURNS TABLE(uniq_chro uuid, uniq_cont uuid, uniq_part uuid, flag_dk tinyint, debit numeric, kredit numeric,
  debit_mat double precision, kredit_mat double precision, uniq_cor uuid, account smallint, sub_account smallint,
  p1_id varchar, p2_id varchar, p3_id varchar, type_id tinyint, des varchar)
LANGUAGE sql STABLE AS $$
  SELECT h.uniq_chro, h.uniq_cont, h.uniq_part, h.flag_dk::int::tinyint, h.debit, h.kredit, h.debit_mat, h.kredit_mat,
    nullif(h.uniq_cor, '00000000-0000-0000-0000-000000000000'), coalesce(p.account, 0)::smallint, coalesce(p.sub_account, 0)::smallint,
    coalesce(p.p1_id, ''), coalesce(p.p2_id, ''), coalesce(p.p3_id, ''), coalesce(a.type_id, 0)::tinyint, a.des
  FROM chron h LEFT JOIN account_partidi p ON p.uniq_part = h.uniq_part
  LEFT JOIN accounts a ON a.account = p.account AND a.sub_account = p.sub_account
  WHERE h.uniq_cont = Въведи_партида ORDER BY h.flag_dk DESC, p.account, p.sub_account $$;

-- Copies the postings of document p1 to document p2 when p2 has none; deal links are not copied.
CREATE FUNCTION chron_copy_to_empty(p1 uuid, p2 uuid) RETURNS void LANGUAGE sql AS $$
  INSERT INTO chron (uniq_cont, uniq_part, flag_dk, debit, kredit, debit_mat, kredit_mat, cote)
  SELECT p2, uniq_part, flag_dk, debit, kredit, debit_mat, kredit_mat, cote FROM chron
  WHERE uniq_cont = p1 AND NOT EXISTS (SELECT 1 FROM chron WHERE uniq_cont = p2) $$;

-- Adds an empty posting (p4: 1 debit, 0 credit) on the first lot of account p2 / sub-account p3 to document p1.
CREATE FUNCTION chron_insert_mobile(p1 uuid, p2 integer, p3 integer, p4 integer) RETURNS void LANGUAGE sql AS $$
  INSERT INTO chron (uniq_cont, uniq_part, flag_dk)
  SELECT p1, uniq_part, p4 <> 0 FROM account_partidi WHERE account = p2 AND sub_account = p3
  ORDER BY p1_id, p2_id, p3_id LIMIT 1 $$;

-- Posted lines of the books p1/p2, with per: 0 before p3, 1 from p3 to p4, 2 after p4 (no date: no bound).
CREATE FUNCTION chron_posted(p1 integer, p2 integer, p3 timestamp, p4 timestamp)
RETURNS TABLE(uniq_part uuid, uniq_cor uuid, per integer, debit numeric, kredit numeric, debit_mat numeric, kredit_mat numeric)
LANGUAGE sql STABLE AS $$
  SELECT h.uniq_part, h.uniq_cor, CASE WHEN c.contir_date < coalesce(p3, '-infinity') THEN 0
    WHEN c.contir_date <= coalesce(p4, 'infinity') THEN 1 ELSE 2 END, h.debit, h.kredit, h.debit_mat::numeric, h.kredit_mat::numeric
  FROM chron h JOIN contir c ON c.uniq_cont = h.uniq_cont
  WHERE c.f_hron AND (c.flag_of = (p1 <> 0) OR c.flag_of = (p2 <> 0)) $$;

-- Turnover sheet by account: opening balance, turnover from p3 to p4, closing balance (each on its side).
CREATE FUNCTION funcal(p1 integer, p2 integer, p3 timestamp, p4 timestamp)
RETURNS TABLE(debit_e numeric, debit2 numeric, kredit2 numeric, debit_s numeric, kredit_s numeric, kredit_e numeric,
  des varchar, account smallint, sub_account smallint)
LANGUAGE sql STABLE AS $$
  SELECT greatest(b + d2 - k2, 0), d2, k2, greatest(b, 0), greatest(-b, 0), greatest(k2 - d2 - b, 0), coalesce(a.des, ''), s.account, s.sub_account
  FROM (SELECT p.account, p.sub_account, coalesce(sum(l.debit - l.kredit) FILTER (WHERE per = 0), 0) AS b,
          coalesce(sum(l.debit) FILTER (WHERE per = 1), 0) AS d2, coalesce(sum(l.kredit) FILTER (WHERE per = 1), 0) AS k2
        FROM chron_posted(p1, p2, p3, p4) l JOIN account_partidi p ON p.uniq_part = l.uniq_part
        WHERE per < 2 GROUP BY p.account, p.sub_account) s
  LEFT JOIN accounts a ON a.account = s.account AND a.sub_account = s.sub_account
  ORDER BY s.account, s.sub_account $$;

-- Turnover sheet by lot of account p5 / sub-account p6 (NULL: all), amounts and quantities.
CREATE FUNCTION funcal_anal(p1 integer, p2 integer, p3 timestamp, p4 timestamp, p5 integer, p6 integer)
RETURNS TABLE(uniq_part uuid, debit2 numeric, kredit2 numeric, debit2_mat numeric, kredit2_mat numeric,
  debit_s numeric, kredit_s numeric, debit_e numeric, kredit_e numeric,
  debit_s_mat numeric, kredit_s_mat numeric, debit_e_mat numeric, kredit_e_mat numeric,
  account smallint, sub_account smallint, des varchar, p1_id varchar, p2_id varchar, p3_id varchar)
LANGUAGE sql STABLE AS $$
  SELECT s.uniq_part, d2, k2, dm2, km2, greatest(b, 0), greatest(-b, 0), greatest(b + d2 - k2, 0), greatest(k2 - d2 - b, 0),
    greatest(bm, 0), greatest(-bm, 0), greatest(bm + dm2 - km2, 0), greatest(km2 - dm2 - bm, 0),
    p.account, p.sub_account, a.des, p.p1_id, p.p2_id, p.p3_id
  FROM (SELECT l.uniq_part, coalesce(sum(l.debit - l.kredit) FILTER (WHERE per = 0), 0) AS b,
          coalesce(sum(l.debit_mat - l.kredit_mat) FILTER (WHERE per = 0), 0) AS bm,
          coalesce(sum(l.debit) FILTER (WHERE per = 1), 0) AS d2, coalesce(sum(l.kredit) FILTER (WHERE per = 1), 0) AS k2,
          coalesce(sum(l.debit_mat) FILTER (WHERE per = 1), 0) AS dm2, coalesce(sum(l.kredit_mat) FILTER (WHERE per = 1), 0) AS km2
        FROM chron_posted(p1, p2, p3, p4) l WHERE per < 2 GROUP BY l.uniq_part) s
  JOIN account_partidi p ON p.uniq_part = s.uniq_part
  LEFT JOIN accounts a ON a.account = p.account AND a.sub_account = p.sub_account
  WHERE (p5 IS NULL OR p.account = p5) AND (p6 IS NULL OR p.sub_account = p6)
  ORDER BY p.account, p.sub_account, p.p1_id, p.p2_id, p.p3_id $$;

-- Turnover sheet by deal (opening document) of account p5 / sub-account p6 and counterparty p7
-- (NULL, '' or '0000000000': all); _zero keeps the deals that closed at 0, stored_anal_40 leaves them out.
CREATE TYPE anal_40 AS (account smallint, sub_account smallint, debit_s numeric, kredit_s numeric, debit2 numeric, kredit2 numeric,
  debit_e numeric, kredit_e numeric, debit_s_mat numeric, kredit_s_mat numeric, debit2_mat numeric, kredit2_mat numeric,
  debit_e_mat numeric, kredit_e_mat numeric, uniq_cor uuid, i_cert integer, tax_number varchar, name varchar,
  doc_nom varchar, doc_date timestamp);
CREATE FUNCTION stored_anal_40_zero(p1 integer, p2 integer, p3 timestamp, p4 timestamp, p5 integer, p6 integer, p7 text)
RETURNS SETOF anal_40 LANGUAGE sql STABLE AS $$
  SELECT s.account, s.sub_account, greatest(b, 0), greatest(-b, 0), d2, k2, greatest(b + d2 - k2, 0), greatest(k2 - d2 - b, 0),
    greatest(bm, 0), greatest(-bm, 0), dm2, km2, greatest(bm + dm2 - km2, 0), greatest(km2 - dm2 - bm, 0),
    s.uniq_cor, d.i_cert, coalesce(d.tax_number, ''), coalesce(co.name, ''), coalesce(d.doc_nom, ''), d.doc_date
  FROM (SELECT p.account, p.sub_account, l.uniq_cor, coalesce(sum(l.debit - l.kredit) FILTER (WHERE per = 0), 0) AS b,
          coalesce(sum(l.debit_mat - l.kredit_mat) FILTER (WHERE per = 0), 0) AS bm,
          coalesce(sum(l.debit) FILTER (WHERE per = 1), 0) AS d2, coalesce(sum(l.kredit) FILTER (WHERE per = 1), 0) AS k2,
          coalesce(sum(l.debit_mat) FILTER (WHERE per = 1), 0) AS dm2, coalesce(sum(l.kredit_mat) FILTER (WHERE per = 1), 0) AS km2
        FROM chron_posted(p1, p2, p3, p4) l JOIN account_partidi p ON p.uniq_part = l.uniq_part
        WHERE per < 2 AND (p5 IS NULL OR p.account = p5) AND (p6 IS NULL OR p.sub_account = p6)
        GROUP BY p.account, p.sub_account, l.uniq_cor) s
  LEFT JOIN contir d ON d.uniq_cont = s.uniq_cor LEFT JOIN company co ON co.tax_number = d.tax_number
  WHERE coalesce(p7, '') IN ('', '0000000000') OR d.tax_number = p7
  ORDER BY s.account, s.sub_account, d.i_cert $$;
CREATE FUNCTION stored_anal_40(p1 integer, p2 integer, p3 timestamp, p4 timestamp, p5 integer, p6 integer, p7 text)
RETURNS SETOF anal_40 LANGUAGE sql STABLE AS $$
  SELECT * FROM stored_anal_40_zero(p1, p2, p3, p4, p5, p6, p7)
  WHERE debit_e + kredit_e + debit_e_mat + kredit_e_mat <> 0 $$;

-- One lot (p5) with all its posted lines: amounts 0-5 and quantities 6-11 as debit/credit pairs before p3,
-- from p3 to p4 and after p4 (so value / quantity is the average price); no rows when nothing is posted.
CREATE FUNCTION funcal_anal_part_uniq_internet(p1 integer, p2 integer, p3 timestamp, p4 timestamp, p5 uuid)
RETURNS TABLE(debit_s numeric, kredit_s numeric, debit2 numeric, kredit2 numeric, debit3 numeric, kredit3 numeric,
  debit_s_mat numeric, kredit_s_mat numeric, debit2_mat numeric, kredit2_mat numeric, debit3_mat numeric, kredit3_mat numeric,
  account smallint, sub_account smallint, koef real, measure_id varchar, p1_id varchar, p2_id varchar,
  type_id tinyint, pr_prih tinyint)
LANGUAGE sql STABLE AS $$
  SELECT coalesce(sum(l.debit) FILTER (WHERE per = 0), 0), coalesce(sum(l.kredit) FILTER (WHERE per = 0), 0),
    coalesce(sum(l.debit) FILTER (WHERE per = 1), 0), coalesce(sum(l.kredit) FILTER (WHERE per = 1), 0),
    coalesce(sum(l.debit) FILTER (WHERE per = 2), 0), coalesce(sum(l.kredit) FILTER (WHERE per = 2), 0),
    coalesce(sum(l.debit_mat) FILTER (WHERE per = 0), 0), coalesce(sum(l.kredit_mat) FILTER (WHERE per = 0), 0),
    coalesce(sum(l.debit_mat) FILTER (WHERE per = 1), 0), coalesce(sum(l.kredit_mat) FILTER (WHERE per = 1), 0),
    coalesce(sum(l.debit_mat) FILTER (WHERE per = 2), 0), coalesce(sum(l.kredit_mat) FILTER (WHERE per = 2), 0),
    p.account, p.sub_account, p.koef, coalesce(p.measure_id, ''), p.p1_id, p.p2_id,
    coalesce(a.type_id, 0)::tinyint, coalesce(a.pr_prih, 5)::tinyint
  FROM chron_posted(p1, p2, p3, p4) l JOIN account_partidi p ON p.uniq_part = l.uniq_part
  LEFT JOIN accounts a ON a.account = p.account AND a.sub_account = p.sub_account
  WHERE l.uniq_part = p5
  GROUP BY p.uniq_part, p.account, p.sub_account, p.koef, p.measure_id, p.p1_id, p.p2_id, a.type_id, a.pr_prih $$;

-- Unposted lines of lot p1 in documents other than p2.
CREATE FUNCTION check_chron0_30_internet(p1 uuid, p2 uuid)
RETURNS TABLE(uniq_chro uuid, uniq_cont uuid, debit numeric, kredit numeric, debit_mat double precision, kredit_mat double precision)
LANGUAGE sql STABLE AS $$
  SELECT h.uniq_chro, h.uniq_cont, h.debit, h.kredit, h.debit_mat, h.kredit_mat FROM chron h JOIN contir c ON c.uniq_cont = h.uniq_cont
  WHERE h.uniq_part = p1 AND h.uniq_cont <> p2 AND NOT c.f_hron $$;

-- Issue of p2 units of lot p1 at the prices of its posted receipts, FIFO (p3 = 7: LIFO), after what was issued
-- before: p4 quantity in stock, p5 value of the issue, p6 its unit price.
CREATE FUNCTION mat_fifo_lifo(p1 uuid, p2 real, p3 numeric, OUT p4 real, OUT p5 numeric, OUT p6 real) LANGUAGE sql STABLE AS $$
  WITH l AS (SELECT h.debit::float8 AS v, h.debit_mat AS q, h.kredit_mat AS o, c.contir_date, c.i_cert
             FROM chron h JOIN contir c ON c.uniq_cont = h.uniq_cont WHERE h.uniq_part = p1 AND c.f_hron),
       u AS (SELECT coalesce(sum(o), 0) AS used FROM l),
       r AS (SELECT v, q, sum(q) OVER (ORDER BY CASE WHEN p3 = 7 THEN -1 ELSE 1 END * extract(epoch FROM contir_date),
                                                CASE WHEN p3 = 7 THEN -1 ELSE 1 END * i_cert ROWS UNBOUNDED PRECEDING) - q AS before
             FROM l WHERE q > 0),
       t AS (SELECT sum(greatest(0, least(before + q, used + p2) - greatest(before, used)) * v / q) AS val FROM r, u)
  SELECT ((SELECT coalesce(sum(q), 0) FROM l) - used)::real, round(coalesce(val, 0)::numeric, 2),
    (round(coalesce(val, 0)::numeric, 2) / nullif(p2, 0))::real
  FROM t, u $$;

-- VAT ledger of documents whose type has doc_type p3 (1 sales, 2 purchases), posted, VAT date from p1 to p2
-- (dd.MM.yyyy). suma is the tax base; col01..col15 are the ledger columns:
--   sales:     col01/col02 base/VAT at the standard rate, col07/col08 at 9%, col10 0% to an EU VAT number,
--              col14 other 0% (exempt); purchases: col01 base and VAT without credit (rate 0), col02/col03
--              base/VAT with full credit, col04/col05 with partial credit. Other columns 0.
-- doc_kind is the type's kind; name the counterparty.
CREATE FUNCTION dmy(text) RETURNS timestamp LANGUAGE sql STABLE AS
$$ SELECT CASE WHEN $1 ~ '^\d{4}-' THEN $1::timestamp ELSE to_date($1, 'DD.MM.YYYY') END $$;
CREATE FUNCTION contir_dds_stored(p1 text, p2 text, p3 integer)
RETURNS TABLE(doc_nom varchar, doc_date timestamp, note varchar, vat_number varchar, suma numeric,
  col01 numeric, col02 numeric, col03 numeric, col04 numeric, col05 numeric, col06 numeric, col07 numeric, col08 numeric,
  col09 numeric, col10 numeric, col11 numeric, col12 numeric, col13 numeric, col14 numeric, col15 numeric,
  doc_kind tinyint, i_cert integer, tax_number varchar, contir_date timestamp, dds_date timestamp, uniq_cont uuid, name varchar)
LANGUAGE sql STABLE AS $$
  SELECT coalesce(c.doc_nom, ''), coalesce(c.doc_date, c.contir_date), coalesce(c.note, ''), coalesce(co.vat_number, ''), b,
    CASE WHEN s AND r NOT IN (0, 9) THEN b WHEN NOT s AND r = 0 THEN b + v ELSE 0 END,
    CASE WHEN s AND r NOT IN (0, 9) THEN v WHEN NOT s AND r > 0 THEN c.dds_base ELSE 0 END,
    CASE WHEN NOT s AND r > 0 THEN v1 ELSE 0 END, CASE WHEN NOT s AND r > 0 THEN c.dds_basep ELSE 0 END,
    CASE WHEN NOT s AND r > 0 THEN v - v1 ELSE 0 END, z,
    CASE WHEN s AND r = 9 THEN b ELSE 0 END, CASE WHEN s AND r = 9 THEN v ELSE 0 END, z,
    CASE WHEN s AND r = 0 AND eu THEN b ELSE 0 END, z, z, z,
    CASE WHEN s AND r = 0 AND NOT eu THEN b ELSE 0 END, z,
    t.doc_kind, c.i_cert, c.tax_number, c.contir_date, c.dds_date, c.uniq_cont, coalesce(co.name, '')
  FROM contir c JOIN doctype t ON t.doc_id = c.doc_id LEFT JOIN company co ON co.tax_number = c.tax_number,
  LATERAL (SELECT c.dds_base + c.dds_basep AS b, c.dds_suma AS v, t.rate_bp::numeric AS r, p3 = 1 AS s, 0::numeric AS z,
    round(c.dds_base * t.rate_bp::numeric / 100, 2) AS v1,
    coalesce(co.vat_number, '') <> '' AND co.vat_number NOT LIKE 'BG%' AS eu) x
  WHERE t.doc_type = p3 AND c.f_hron AND c.dds_date BETWEEN dmy(p1) AND dmy(p2)
  ORDER BY c.dds_date, c.i_cert $$;

-- VAT declaration of the period from both ledgers, in the order DEKLAR.TXT writes the cells:
-- 01 20 11 21 12 22 23 13 24 14 15 16 17 18 19 30 31 41 32 42 43 33 40 50 60; p3 is cell 33 (the coefficient).
CREATE FUNCTION contir_dds_stored_decl(p1 text, p2 text, p3 double precision DEFAULT 1)
RETURNS TABLE(c01 float8, c20 float8, c11 float8, c21 float8, c12 float8, c22 float8, c23 float8, c13 float8, c24 float8,
  c14 float8, c15 float8, c16 float8, c17 float8, c18 float8, c19 float8, c30 float8, c31 float8, c41 float8, c32 float8,
  c42 float8, c43 float8, c33 float8, c40 float8, c50 float8, c60 float8)
LANGUAGE sql STABLE AS $$
  SELECT a1 + a7 + a10 + a14, a2 + a8, a1, a2, z, z, z, a7, a8, z, a10, z, z, z, a14, b1, b2, b3, b4, b5, z, p3,
    k, greatest(a2 + a8 - k, 0), greatest(k - a2 - a8, 0)
  FROM (SELECT *, b3 + round((b5 * p3)::numeric, 2)::float8 AS k, 0::float8 AS z FROM
    (SELECT coalesce(sum(col01), 0)::float8 AS a1, coalesce(sum(col02), 0)::float8 AS a2, coalesce(sum(col07), 0)::float8 AS a7,
       coalesce(sum(col08), 0)::float8 AS a8, coalesce(sum(col10), 0)::float8 AS a10, coalesce(sum(col14), 0)::float8 AS a14
     FROM contir_dds_stored(p1, p2, 1)) s,
    (SELECT coalesce(sum(col01), 0)::float8 AS b1, coalesce(sum(col02), 0)::float8 AS b2, coalesce(sum(col03), 0)::float8 AS b3,
       coalesce(sum(col04), 0)::float8 AS b4, coalesce(sum(col05), 0)::float8 AS b5
     FROM contir_dds_stored(p1, p2, 2)) b) t $$;

-- VIES: supplies to EU VAT numbers (col10 of ledger p3) per counterparty, amounts as text.
CREATE FUNCTION contir_dds_stored_vies(p1 text, p2 text, p3 integer)
RETURNS TABLE(vat_number varchar, doc_date timestamp, suma varchar, suma_tri varchar)
LANGUAGE sql STABLE AS $$
  SELECT vat_number, max(doc_date), to_char(sum(col10), 'FM999999999990.00')::varchar, '0.00'::varchar
  FROM contir_dds_stored(p1, p2, p3) WHERE col10 <> 0 GROUP BY vat_number ORDER BY vat_number $$;
-- VIES totals (NULL total when there is nothing to declare), number of VIR lines, and the declarant.
CREATE FUNCTION contir_dds_stored_vies_sum(p1 text, p2 text, p3 integer)
RETURNS TABLE(total numeric, total_tri numeric, lines tsql_decimal, total_3 numeric, total_serv numeric, egn varchar, vat_number varchar,
  name varchar, city varchar, contact varchar, phone varchar, address varchar)
LANGUAGE sql STABLE AS $$
  SELECT v.t, 0::numeric, v.n, 0::numeric, 0::numeric, f.shef_egn, f.vat_number, f.name, f.city, f.contact, f.phone_1, f.street
  FROM firma f, (SELECT sum(col10) AS t, count(DISTINCT vat_number)::tsql_decimal AS n FROM contir_dds_stored(p1, p2, p3) WHERE col10 <> 0) v
  LIMIT 1 $$;

-- Day journal (Reports_build/chron_day_table.aspx): posted lines of lot p3 from p1 to p2, each with the lot's
-- balance before and after it (amounts and quantities).
CREATE FUNCTION chron_day_table(p1 timestamp, p2 timestamp, p3 uuid)
RETURNS TABLE(contir_date timestamp, i_cert integer, doc varchar, name varchar, note varchar,
  saldo_start numeric, debit numeric, kredit numeric, saldo_end numeric,
  saldo_start_mat double precision, debit_mat double precision, kredit_mat double precision, saldo_end_mat double precision)
LANGUAGE sql STABLE AS $$
  SELECT contir_date, i_cert, doc, name, note, s - debit + kredit, debit, kredit, s,
    m - debit_mat + kredit_mat, debit_mat, kredit_mat, m
  FROM (SELECT c.contir_date, c.i_cert, (coalesce(t.des, '') || ' ' || coalesce(c.doc_nom, ''))::varchar AS doc,
          coalesce(co.name, '')::varchar AS name, coalesce(c.note, '')::varchar AS note, h.debit, h.kredit, h.debit_mat, h.kredit_mat, h.uniq_chro,
          sum(h.debit - h.kredit) OVER w AS s, sum(h.debit_mat - h.kredit_mat) OVER w AS m
        FROM chron h JOIN contir c ON c.uniq_cont = h.uniq_cont
        LEFT JOIN doctype t ON t.doc_id = c.doc_id LEFT JOIN company co ON co.tax_number = c.tax_number
        WHERE h.uniq_part = p3 AND c.f_hron AND c.contir_date <= p2
        WINDOW w AS (ORDER BY c.contir_date, c.i_cert, h.uniq_chro ROWS UNBOUNDED PRECEDING)) l
  WHERE contir_date >= p1
  ORDER BY contir_date, i_cert, uniq_chro $$;
