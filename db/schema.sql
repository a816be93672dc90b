-- The petty cash page's tables, with the few rows that it needs to be used.
CREATE TABLE hospital (ho_code text PRIMARY KEY, ho_decimal int NOT NULL, hon_fmonth int NOT NULL);
CREATE TABLE doctor (do_code text PRIMARY KEY, doc_name text NOT NULL);
CREATE TABLE petty_cash (
    pcc_slno text PRIMARY KEY, pc_no int NOT NULL, pcc_type char(1) NOT NULL, do_code text, pcn_amount numeric(18,3) NOT NULL,
    pcc_desc text, pcc_cancel text, pcd_date date NOT NULL, us_code text, cn_code text, pcc_mhcode text NOT NULL);
CREATE SEQUENCE pcc_slno_seq;
CREATE TABLE app_log (
    apl_id serial PRIMARY KEY, apc_module text, apc_docno text, apd_docdate text, apc_type text, apc_before text, apc_action text,
    apc_after text, pt_no text, us_code text, created_us_code text, apc_mhcode text, apc_reason text, created_at timestamp DEFAULT localtimestamp);
CREATE TABLE user_rights (
    us_code text, module text, menu text, ho_code text, can_add boolean NOT NULL, can_edit boolean NOT NULL, can_delete boolean NOT NULL,
    PRIMARY KEY (us_code, module, menu, ho_code));
CREATE TABLE cash_close (cn_code text, close_date date, us_code text);

INSERT INTO hospital VALUES ('01', 2, 4);
INSERT INTO doctor VALUES ('D001', 'Dr. Anita Rao'), ('D002', 'Dr. Vikram Nair');
INSERT INTO user_rights VALUES ('ADMIN', 'OP', 'OPPETTYCASH', '01', true, true, true), ('CLERK', 'OP', 'OPPETTYCASH', '01', true, false, false);
