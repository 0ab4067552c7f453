-- Day journal (Reports_build/chron_day_table.aspx): posted lines of lot p3 from p1 to p2, each with the lot's
-- balance before and after it (amounts and quantities).
CREATE OR REPLACE FUNCTION chron_day_table(p1 timestamp, p2 timestamp, p3 uuid)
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
