-- Stand-in target database rows: one registered member and PC, an ordinary login user, and the migration-template user (移行用初期設定) with its per-user settings.

INSERT INTO [T070MemberDic] ([com_member_id], [com_pc_id], [apl_stt_ymd], [apl_tmt_ymd], [com_member_nm], [com_pc_nm], [trd_stop_kbn])
VALUES ('M001', 'PC01', 20000101, 99991231, 'Sample Shop', 'PC01', '0');

INSERT INTO [T070UsrLinMst] ([com_member_id], [com_pc_id], [login_user_id], [login_user_name], [login_group_id], [del_kbn], [shiharai_kigen], [toroku_ymd], [koshin_ymd], [koshin_login_group_id], [koshin_login_user_id])
VALUES ('M001', 'PC01', 'U001', 'User 1', 'G01', '0', 0, '2020/01/01 00:00:00', '2020/01/01 00:00:00', 'G01', 'U001');
INSERT INTO [T070UsrLinMst] ([com_member_id], [com_pc_id], [login_user_id], [login_user_name], [login_group_id], [del_kbn], [shiharai_kigen], [toroku_ymd], [koshin_ymd], [koshin_login_group_id], [koshin_login_user_id])
VALUES ('M001', 'PC01', 'U999', '移行用初期設定', 'G01', '0', 0, '2020/01/01 00:00:00', '2020/01/01 00:00:00', 'G01', 'U999');

INSERT INTO [T070MemberLinDic] ([com_member_id], [com_pc_id], [login_user_id], [apl_stt_ymd], [apl_tmt_ymd], [login_user_nm], [siten_ren_kahi_kbn], [syu_print_kahi_kbn], [Center_send_flg], [toroku_ymd], [koshin_ymd], [koshin_login_group_id], [koshin_login_user_id])
VALUES ('M001', 'PC01', 'U001', 20000101, 99991231, 'User 1', '0', '0', '0', '2020/01/01 00:00:00', '2020/01/01 00:00:00', 'G01', 'U001');
INSERT INTO [T070MemberLinDic] ([com_member_id], [com_pc_id], [login_user_id], [apl_stt_ymd], [apl_tmt_ymd], [login_user_nm], [siten_ren_kahi_kbn], [syu_print_kahi_kbn], [Center_send_flg], [toroku_ymd], [koshin_ymd], [koshin_login_group_id], [koshin_login_user_id])
VALUES ('M001', 'PC01', 'U999', 20000101, 99991231, '移行用初期設定', '0', '0', '0', '2020/01/01 00:00:00', '2020/01/01 00:00:00', 'G01', 'U999');

INSERT INTO [T070CndSummary] ([com_member_id], [com_pc_id], [login_group_id], [login_user_id], [comprint_no], [shuyaku_kbn], [toroku_ymd], [koshin_ymd], [koshin_login_group_id], [koshin_login_user_id])
VALUES ('M001', 'PC01', 'G01', 'U999', '1', '0', '2020/01/01 00:00:00', '2020/01/01 00:00:00', 'G01', 'U999');

INSERT INTO [T070MstPrintrStg] ([com_member_id], [com_pc_id], [login_group_id], [login_user_id], [comprint_no], [comprint_eda_no], [printer_nm], [tray_cd], [tray_nm], [yohaku_top], [yohaku_left], [ins_ymd], [upd_ymd], [machine_id])
VALUES ('M001', 'PC01', 'G01', 'U999', '1', '1', 'Printer', '0', 'Auto', '0', '0', '2020/01/01 00:00:00', '2020/01/01 00:00:00', 'PC01');

INSERT INTO [T070PodStg] ([com_member_id], [com_pc_id], [login_group_id], [login_user_id], [tax_kbn], [tax_calc_kbn], [del_kbn], [toroku_ymd], [koshin_ymd], [koshin_login_group_id], [koshin_login_user_id])
VALUES ('M001', 'PC01', 'G01', 'U999', '0', '0', '0', '2020/01/01 00:00:00', '2020/01/01 00:00:00', 'G01', 'U999');

INSERT INTO [T070PrtLblCnfMst] ([com_member_id], [com_pc_id], [login_group_id], [login_user_id], [comprint_no], [comprint_eda_no], [use_kbn], [RcdAplSttYmd], [RcdAplTmtYmd], [toroku_ymd], [koshin_ymd], [koshin_login_group_id], [koshin_login_user_id])
VALUES ('M001', 'PC01', 'G01', 'U999', '1', '1', '1', '20000101', '99991231', '2020/01/01 00:00:00', '2020/01/01 00:00:00', 'G01', 'U999');

INSERT INTO [T070SepDefLdgShtMstBDw] ([com_member_id], [com_pc_id], [login_group_id], [login_user_id], [comreport_no], [comprint_eda_no], [group_no], [group_eda_no], [edit_kbn], [ins_ymd], [upd_ymd])
VALUES ('M001', 'PC01', 'G01', 'U999', '1', '1', '1', '1', '0', '2020/01/01 00:00:00', '2020/01/01 00:00:00');

INSERT INTO [T070SepDefLdgShtMstHer] ([com_member_id], [com_pc_id], [login_group_id], [login_user_id], [comprint_no], [comprint_eda_no], [copy_no], [report_nm], [edit_kbn], [item_cnt], [ins_ymd], [upd_ymd])
VALUES ('M001', 'PC01', 'G01', 'U999', '1', '1', '1', 'Label', '0', '0', '2020/01/01 00:00:00', '2020/01/01 00:00:00');

INSERT INTO [T070SysControl] ([com_member_id], [com_pc_id], [login_group_id], [login_user_id], [field1])
VALUES ('M001', 'PC01', 'G01', 'U999', '0');

INSERT INTO [T070MstMailText] ([com_member_id], [com_pc_id], [login_group_id], [login_user_id], [mail_subject_memo1], [toroku_ymd], [koshin_ymd], [koshin_login_group_id], [kosin_login_user_id])
VALUES ('M001', 'PC01', 'G01', 'U999', 'Notice', '2020/01/01 00:00:00', '2020/01/01 00:00:00', 'G01', 'U999');
