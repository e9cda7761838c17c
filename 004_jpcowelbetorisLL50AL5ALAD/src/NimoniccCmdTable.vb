Option Strict Off
Option Explicit On

Module NimoniccCmdTable


    '-------------------------------------------------------------------------------
    ' ニーモニック変換用テーブル
    '-------------------------------------------------------------------------------
    Public ReadOnly R0_00_12_NimoniccCmdTable() As Base.TBL_NIMONICC = { _
        New Base.TBL_NIMONICC(0, 50, 0, 1, "LDL @0@"), _
        New Base.TBL_NIMONICC(1, 50, 1, 1, "LDORL @0@"), _
        New Base.TBL_NIMONICC(2, 50, 2, 0, "LDANDL @0@"), _
        New Base.TBL_NIMONICC(3, 51, 0, 1, "LDNL @0@"), _
        New Base.TBL_NIMONICC(4, 51, 1, 1, "LDORNL @0@"), _
        New Base.TBL_NIMONICC(5, 51, 2, 0, "LDANDNL @0@"), _
        New Base.TBL_NIMONICC(6, 1, 0, 0, "@NO_CONVERT@"), _
        New Base.TBL_NIMONICC(7, 1, 1, 0, "@NO_CONVERT@"), _
        New Base.TBL_NIMONICC(8, 1, 2, 0, "@NO_CONVERT@"), _
        New Base.TBL_NIMONICC(9, 100, 0, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ GTL"), _
        New Base.TBL_NIMONICC(10, 100, 1, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ GTL @CRLF@ ORLDL"), _
        New Base.TBL_NIMONICC(11, 100, 2, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ GTL @CRLF@ ANDLDL"), _
        New Base.TBL_NIMONICC(12, 101, 0, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ LTL"), _
        New Base.TBL_NIMONICC(13, 101, 1, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ LTL @CRLF@ ORLDL"), _
        New Base.TBL_NIMONICC(14, 101, 2, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LTL @CRLF@ ANDLDL"), _
        New Base.TBL_NIMONICC(15, 102, 0, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ GEL"), _
        New Base.TBL_NIMONICC(16, 102, 1, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ GEL @CRLF@ ORLDL"), _
        New Base.TBL_NIMONICC(17, 102, 2, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ GEL @CRLF@ ANDLDL"), _
        New Base.TBL_NIMONICC(18, 103, 0, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ LEL"), _
        New Base.TBL_NIMONICC(19, 103, 1, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ LEL @CRLF@ ORLDL"), _
        New Base.TBL_NIMONICC(20, 103, 2, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LEL @CRLF@ ANDLDL"), _
        New Base.TBL_NIMONICC(21, 104, 0, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ EQL"), _
        New Base.TBL_NIMONICC(22, 104, 1, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ EQL @CRLF@ ORLDL"), _
        New Base.TBL_NIMONICC(23, 104, 2, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ EQL @CRLF@ ANDLDL"), _
        New Base.TBL_NIMONICC(24, 105, 0, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ NEQL"), _
        New Base.TBL_NIMONICC(25, 105, 1, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ NEQL @CRLF@ ORLDL"), _
        New Base.TBL_NIMONICC(26, 105, 2, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ NEQL @CRLF@ ANDLDL"), _
        New Base.TBL_NIMONICC(1000, 54, -1, 0, "OUTL @0@"), _
        New Base.TBL_NIMONICC(1001, 55, -1, 0, "SETL @1@"), _
        New Base.TBL_NIMONICC(2001, 1055, -1, 0, "E_SETL @1@"), _
        New Base.TBL_NIMONICC(1002, 56, -1, 0, "RSTL @1@"), _
        New Base.TBL_NIMONICC(2002, 1056, -1, 0, "E_RSTL @1@"), _
        New Base.TBL_NIMONICC(1003, 57, -1, 0, "LDPNOL @1@ @CRLF@ LDPNOL @2@ @CRLF@ LD @3@ @CRLF@ TIML @2_BITBEFORE@"), _
        New Base.TBL_NIMONICC(1004, 58, -1, 0, "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ CNTL @1_BITBEFORE@"), _
        New Base.TBL_NIMONICC(1005, 59, -1, 0, "DIFUL @1@"), _
        New Base.TBL_NIMONICC(1006, 60, -1, 0, "DIFDL @1@"), _
        New Base.TBL_NIMONICC(1007, 110, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ PLUSL"), _
        New Base.TBL_NIMONICC(2007, 1110, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_PLUSL"), _
        New Base.TBL_NIMONICC(1008, 111, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ MINUSL"), _
        New Base.TBL_NIMONICC(2008, 1111, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_MINUSL"), _
        New Base.TBL_NIMONICC(1009, 112, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ MULL"), _
        New Base.TBL_NIMONICC(2009, 1112, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_MULL"), _
        New Base.TBL_NIMONICC(1010, 113, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ DIVL"), _
        New Base.TBL_NIMONICC(2010, 1113, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_DIVL"), _
        New Base.TBL_NIMONICC(1011, 114, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ SQRL"), _
        New Base.TBL_NIMONICC(2011, 1114, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ E_SQRL"), _
        New Base.TBL_NIMONICC(1012, 115, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ ABSL"), _
        New Base.TBL_NIMONICC(2012, 1115, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ E_ABSL"), _
        New Base.TBL_NIMONICC(1016, 123, -1, 0, "LDPNOL @1@ @CRLF@ NEGL"), _
        New Base.TBL_NIMONICC(2016, 1123, -1, 0, "LDPNOL @1@ @CRLF@ E_NEGL"), _
        New Base.TBL_NIMONICC(1018, 130, -1, 0, "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ RROTL"), _
        New Base.TBL_NIMONICC(2018, 1130, -1, 0, "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ E_RROTL"), _
        New Base.TBL_NIMONICC(1019, 131, -1, 0, "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ LROTL"), _
        New Base.TBL_NIMONICC(2019, 1131, -1, 0, "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ E_LROTL"), _
        New Base.TBL_NIMONICC(1020, 140, -1, 0, "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ RSFTL"), _
        New Base.TBL_NIMONICC(2020, 1140, -1, 0, "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ E_RSFTL"), _
        New Base.TBL_NIMONICC(1021, 141, -1, 0, "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ LSFTL"), _
        New Base.TBL_NIMONICC(2021, 1141, -1, 0, "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ E_LSFTL"), _
        New Base.TBL_NIMONICC(2022, 1142, -1, 0, "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ E_SFTL"), _
        New Base.TBL_NIMONICC(1023, 150, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ MOVL"), _
        New Base.TBL_NIMONICC(2023, 1150, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ E_MOVL"), _
        New Base.TBL_NIMONICC(1024, 160, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ BINL"), _
        New Base.TBL_NIMONICC(2024, 1160, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ E_BINL"), _
        New Base.TBL_NIMONICC(1025, 161, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ BCDL"), _
        New Base.TBL_NIMONICC(2025, 1161, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ E_BCDL"), _
        New Base.TBL_NIMONICC(1028, 164, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ RATIOL"), _
        New Base.TBL_NIMONICC(2028, 1164, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_RATIOL"), _
        New Base.TBL_NIMONICC(1031, 167, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ HSLL"), _
        New Base.TBL_NIMONICC(2031, 1167, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ E_HSLL"), _
        New Base.TBL_NIMONICC(1032, 168, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ LSLL"), _
        New Base.TBL_NIMONICC(2032, 1168, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ E_LSLL"), _
        New Base.TBL_NIMONICC(1033, 169, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ HLML"), _
        New Base.TBL_NIMONICC(2033, 1169, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ E_HLML"), _
        New Base.TBL_NIMONICC(1034, 170, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ LLML"), _
        New Base.TBL_NIMONICC(2034, 1170, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ E_LLML"), _
        New Base.TBL_NIMONICC(1035, 171, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ SCALL"), _
        New Base.TBL_NIMONICC(2035, 1171, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_SCALL"), _
        New Base.TBL_NIMONICC(1036, 172, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ NORML"), _
        New Base.TBL_NIMONICC(2036, 1172, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_NORML"), _
        New Base.TBL_NIMONICC(1037, 173, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LD @5@ @CRLF@ LDPNOL @6@ @CRLF@ MAXL"), _
        New Base.TBL_NIMONICC(2037, 1173, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LD @5@ @CRLF@ LDPNOL @6@ @CRLF@ E_MAXL"), _
        New Base.TBL_NIMONICC(1038, 174, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LD @5@ @CRLF@ LDPNOL @6@ @CRLF@ MINL"), _
        New Base.TBL_NIMONICC(2038, 1174, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LD @5@ @CRLF@ LDPNOL @6@ @CRLF@ E_MINL"), _
        New Base.TBL_NIMONICC(1039, 175, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LD @5@ @CRLF@ LDPNOL @6@ @CRLF@ AVEL"), _
        New Base.TBL_NIMONICC(2039, 1175, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LD @5@ @CRLF@ LDPNOL @6@ @CRLF@ E_AVEL"), _
        New Base.TBL_NIMONICC(1040, 176, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ TCMP1L"), _
        New Base.TBL_NIMONICC(2040, 1176, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_TCMP1L"), _
        New Base.TBL_NIMONICC(1041, 177, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ TCMP2L"), _
        New Base.TBL_NIMONICC(2041, 1177, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_TCMP2L"), _
        New Base.TBL_NIMONICC(1042, 178, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ PCMP1L"), _
        New Base.TBL_NIMONICC(2042, 1178, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_PCMP1L"), _
        New Base.TBL_NIMONICC(1043, 179, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ PCMP2L"), _
        New Base.TBL_NIMONICC(2043, 1179, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_PCMP2L"), _
        New Base.TBL_NIMONICC(1044, 180, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ PCMP3L"), _
        New Base.TBL_NIMONICC(2044, 1180, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_PCMP3L"), _
        New Base.TBL_NIMONICC(1050, 125, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ ANDWL"), _
        New Base.TBL_NIMONICC(2050, 1125, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_ANDWL"), _
        New Base.TBL_NIMONICC(1051, 126, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ ORWL"), _
        New Base.TBL_NIMONICC(2051, 1126, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_ORWL"), _
        New Base.TBL_NIMONICC(1052, 127, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ EORWL"), _
        New Base.TBL_NIMONICC(2052, 1127, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_EORWL"), _
        New Base.TBL_NIMONICC(1053, 128, -1, 0, "LDPNOL @1@ @CRLF@ NOTWL"), _
        New Base.TBL_NIMONICC(2053, 1128, -1, 0, "LDPNOL @1@ @CRLF@ E_NOTWL")}

    Public ReadOnly R0_00_13_NimoniccCmdTable() As Base.TBL_NIMONICC = { _
        New Base.TBL_NIMONICC(0, 50, 0, 1, "LDL @0@"), _
        New Base.TBL_NIMONICC(1, 50, 1, 1, "LDORL @0@"), _
        New Base.TBL_NIMONICC(2, 50, 2, 0, "LDANDL @0@"), _
        New Base.TBL_NIMONICC(3, 51, 0, 1, "LDNL @0@"), _
        New Base.TBL_NIMONICC(4, 51, 1, 1, "LDORNL @0@"), _
        New Base.TBL_NIMONICC(5, 51, 2, 0, "LDANDNL @0@"), _
        New Base.TBL_NIMONICC(6, 1, 0, 0, "@NO_CONVERT@"), _
        New Base.TBL_NIMONICC(7, 1, 1, 0, "@NO_CONVERT@"), _
        New Base.TBL_NIMONICC(8, 1, 2, 0, "@NO_CONVERT@"), _
        New Base.TBL_NIMONICC(9, 100, 0, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ GTL"), _
        New Base.TBL_NIMONICC(10, 100, 1, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ GTL @CRLF@ ORLDL"), _
        New Base.TBL_NIMONICC(11, 100, 2, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ GTL @CRLF@ ANDLDL"), _
        New Base.TBL_NIMONICC(12, 101, 0, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ LTL"), _
        New Base.TBL_NIMONICC(13, 101, 1, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ LTL @CRLF@ ORLDL"), _
        New Base.TBL_NIMONICC(14, 101, 2, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LTL @CRLF@ ANDLDL"), _
        New Base.TBL_NIMONICC(15, 102, 0, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ GEL"), _
        New Base.TBL_NIMONICC(16, 102, 1, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ GEL @CRLF@ ORLDL"), _
        New Base.TBL_NIMONICC(17, 102, 2, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ GEL @CRLF@ ANDLDL"), _
        New Base.TBL_NIMONICC(18, 103, 0, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ LEL"), _
        New Base.TBL_NIMONICC(19, 103, 1, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ LEL @CRLF@ ORLDL"), _
        New Base.TBL_NIMONICC(20, 103, 2, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LEL @CRLF@ ANDLDL"), _
        New Base.TBL_NIMONICC(21, 104, 0, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ EQL"), _
        New Base.TBL_NIMONICC(22, 104, 1, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ EQL @CRLF@ ORLDL"), _
        New Base.TBL_NIMONICC(23, 104, 2, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ EQL @CRLF@ ANDLDL"), _
        New Base.TBL_NIMONICC(24, 105, 0, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ NEQL"), _
        New Base.TBL_NIMONICC(25, 105, 1, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ NEQL @CRLF@ ORLDL"), _
        New Base.TBL_NIMONICC(26, 105, 2, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ NEQL @CRLF@ ANDLDL"), _
        New Base.TBL_NIMONICC(27, 183, 0, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ GTFL"), _
        New Base.TBL_NIMONICC(28, 183, 1, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ GTFL @CRLF@ ORLDL"), _
        New Base.TBL_NIMONICC(29, 183, 2, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ GTFL @CRLF@ ANDLDL"), _
        New Base.TBL_NIMONICC(30, 184, 0, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ LTFL"), _
        New Base.TBL_NIMONICC(31, 184, 1, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ LTFL @CRLF@ ORLDL"), _
        New Base.TBL_NIMONICC(32, 184, 2, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LTFL @CRLF@ ANDLDL"), _
        New Base.TBL_NIMONICC(33, 185, 0, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ GEFL"), _
        New Base.TBL_NIMONICC(34, 185, 1, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ GEFL @CRLF@ ORLDL"), _
        New Base.TBL_NIMONICC(35, 185, 2, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ GEFL @CRLF@ ANDLDL"), _
        New Base.TBL_NIMONICC(36, 186, 0, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ LEFL"), _
        New Base.TBL_NIMONICC(37, 186, 1, 1, "LD @0@ @CRLF@ LD @2@ @CRLF@ LEFL @CRLF@ ORLDL"), _
        New Base.TBL_NIMONICC(38, 186, 2, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LEFL @CRLF@ ANDLDL"), _
        New Base.TBL_NIMONICC(39, 187, 0, 1, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ IRNGFL"), _
        New Base.TBL_NIMONICC(40, 187, 1, 1, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ IRNGFL @CRLF@ ORLDL"), _
        New Base.TBL_NIMONICC(41, 187, 2, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ IRNGFL @CRLF@ ANDLDL"), _
        New Base.TBL_NIMONICC(42, 188, 0, 1, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ ORNGFL"), _
        New Base.TBL_NIMONICC(43, 188, 1, 1, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ ORNGFL @CRLF@ ORLDL"), _
        New Base.TBL_NIMONICC(44, 188, 2, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ ORNGFL @CRLF@ ANDLDL"), _
        New Base.TBL_NIMONICC(1000, 54, -1, 0, "OUTL @0@"), _
        New Base.TBL_NIMONICC(1001, 55, -1, 0, "SETL @1@"), _
        New Base.TBL_NIMONICC(2001, 1055, -1, 0, "E_SETL @1@"), _
        New Base.TBL_NIMONICC(1002, 56, -1, 0, "RSTL @1@"), _
        New Base.TBL_NIMONICC(2002, 1056, -1, 0, "E_RSTL @1@"), _
        New Base.TBL_NIMONICC(1003, 57, -1, 0, "LDPNOL @1@ @CRLF@ LDPNOL @2@ @CRLF@ LD @3@ @CRLF@ TIML @2_BITBEFORE@"), _
        New Base.TBL_NIMONICC(1004, 58, -1, 0, "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ CNTL @1_BITBEFORE@"), _
        New Base.TBL_NIMONICC(1005, 59, -1, 0, "DIFUL @1@"), _
        New Base.TBL_NIMONICC(1006, 60, -1, 0, "DIFDL @1@"), _
        New Base.TBL_NIMONICC(1007, 110, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ PLUSL"), _
        New Base.TBL_NIMONICC(2007, 1110, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_PLUSL"), _
        New Base.TBL_NIMONICC(1008, 111, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ MINUSL"), _
        New Base.TBL_NIMONICC(2008, 1111, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_MINUSL"), _
        New Base.TBL_NIMONICC(1009, 112, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ MULL"), _
        New Base.TBL_NIMONICC(2009, 1112, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_MULL"), _
        New Base.TBL_NIMONICC(1010, 113, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ DIVL"), _
        New Base.TBL_NIMONICC(2010, 1113, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_DIVL"), _
        New Base.TBL_NIMONICC(1011, 114, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ SQRL"), _
        New Base.TBL_NIMONICC(2011, 1114, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ E_SQRL"), _
        New Base.TBL_NIMONICC(1012, 115, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ ABSL"), _
        New Base.TBL_NIMONICC(2012, 1115, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ E_ABSL"), _
        New Base.TBL_NIMONICC(1016, 123, -1, 0, "LDPNOL @1@ @CRLF@ NEGL"), _
        New Base.TBL_NIMONICC(2016, 1123, -1, 0, "LDPNOL @1@ @CRLF@ E_NEGL"), _
        New Base.TBL_NIMONICC(1018, 130, -1, 0, "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ RROTL"), _
        New Base.TBL_NIMONICC(2018, 1130, -1, 0, "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ E_RROTL"), _
        New Base.TBL_NIMONICC(1019, 131, -1, 0, "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ LROTL"), _
        New Base.TBL_NIMONICC(2019, 1131, -1, 0, "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ E_LROTL"), _
        New Base.TBL_NIMONICC(1020, 140, -1, 0, "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ RSFTL"), _
        New Base.TBL_NIMONICC(2020, 1140, -1, 0, "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ E_RSFTL"), _
        New Base.TBL_NIMONICC(1021, 141, -1, 0, "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ LSFTL"), _
        New Base.TBL_NIMONICC(2021, 1141, -1, 0, "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ E_LSFTL"), _
        New Base.TBL_NIMONICC(2022, 1142, -1, 0, "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ E_SFTL"), _
        New Base.TBL_NIMONICC(1023, 150, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ MOVL"), _
        New Base.TBL_NIMONICC(2023, 1150, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ E_MOVL"), _
        New Base.TBL_NIMONICC(1024, 160, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ BINL"), _
        New Base.TBL_NIMONICC(2024, 1160, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ E_BINL"), _
        New Base.TBL_NIMONICC(1025, 161, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ BCDL"), _
        New Base.TBL_NIMONICC(2025, 1161, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ E_BCDL"), _
        New Base.TBL_NIMONICC(1028, 164, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ RATIOL"), _
        New Base.TBL_NIMONICC(2028, 1164, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_RATIOL"), _
        New Base.TBL_NIMONICC(1031, 167, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ HSLL"), _
        New Base.TBL_NIMONICC(2031, 1167, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ E_HSLL"), _
        New Base.TBL_NIMONICC(1032, 168, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ LSLL"), _
        New Base.TBL_NIMONICC(2032, 1168, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ E_LSLL"), _
        New Base.TBL_NIMONICC(1033, 169, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ HLML"), _
        New Base.TBL_NIMONICC(2033, 1169, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ E_HLML"), _
        New Base.TBL_NIMONICC(1034, 170, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ LLML"), _
        New Base.TBL_NIMONICC(2034, 1170, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ E_LLML"), _
        New Base.TBL_NIMONICC(1035, 171, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ SCALL"), _
        New Base.TBL_NIMONICC(2035, 1171, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_SCALL"), _
        New Base.TBL_NIMONICC(1036, 172, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ NORML"), _
        New Base.TBL_NIMONICC(2036, 1172, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_NORML"), _
        New Base.TBL_NIMONICC(1037, 173, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LD @5@ @CRLF@ LDPNOL @6@ @CRLF@ MAXL"), _
        New Base.TBL_NIMONICC(2037, 1173, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LD @5@ @CRLF@ LDPNOL @6@ @CRLF@ E_MAXL"), _
        New Base.TBL_NIMONICC(1038, 174, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LD @5@ @CRLF@ LDPNOL @6@ @CRLF@ MINL"), _
        New Base.TBL_NIMONICC(2038, 1174, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LD @5@ @CRLF@ LDPNOL @6@ @CRLF@ E_MINL"), _
        New Base.TBL_NIMONICC(1039, 175, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LD @5@ @CRLF@ LDPNOL @6@ @CRLF@ AVEL"), _
        New Base.TBL_NIMONICC(2039, 1175, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LD @5@ @CRLF@ LDPNOL @6@ @CRLF@ E_AVEL"), _
        New Base.TBL_NIMONICC(1040, 176, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ TCMP1L"), _
        New Base.TBL_NIMONICC(2040, 1176, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_TCMP1L"), _
        New Base.TBL_NIMONICC(1041, 177, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ TCMP2L"), _
        New Base.TBL_NIMONICC(2041, 1177, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_TCMP2L"), _
        New Base.TBL_NIMONICC(1042, 178, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ PCMP1L"), _
        New Base.TBL_NIMONICC(2042, 1178, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_PCMP1L"), _
        New Base.TBL_NIMONICC(1043, 179, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ PCMP2L"), _
        New Base.TBL_NIMONICC(2043, 1179, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_PCMP2L"), _
        New Base.TBL_NIMONICC(1044, 180, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ PCMP3L"), _
        New Base.TBL_NIMONICC(2044, 1180, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_PCMP3L"), _
        New Base.TBL_NIMONICC(1050, 125, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ ANDWL"), _
        New Base.TBL_NIMONICC(2050, 1125, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_ANDWL"), _
        New Base.TBL_NIMONICC(1051, 126, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ ORWL"), _
        New Base.TBL_NIMONICC(2051, 1126, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_ORWL"), _
        New Base.TBL_NIMONICC(1052, 127, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ EORWL"), _
        New Base.TBL_NIMONICC(2052, 1127, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_EORWL"), _
        New Base.TBL_NIMONICC(1053, 128, -1, 0, "LDPNOL @1@ @CRLF@ NOTWL"), _
        New Base.TBL_NIMONICC(2053, 1128, -1, 0, "LDPNOL @1@ @CRLF@ E_NOTWL"), _
        New Base.TBL_NIMONICC(1090, 190, -1, 0, "GIFSUB0 @LABEL@ @CRLF@ STE @1@"), _
        New Base.TBL_NIMONICC(1091, 191, -1, 0, "LDARG1 @1@ @CRLF@ GIFSUB1 @LABEL@ @CRLF@ STE @2@"), _
        New Base.TBL_NIMONICC(1092, 192, -1, 0, "LDARG1 @1@ @CRLF@ LDARG2 @2@ @CRLF@ GIFSUB2 @LABEL@ @CRLF@ STE @3@"), _
        New Base.TBL_NIMONICC(1093, 193, -1, 0, "LDARG1 @1@ @CRLF@ LDARG2 @2@ @CRLF@ LDARG3 @3@ @CRLF@ GIFSUB3 @LABEL@ @CRLF@ STE @4@"), _
        New Base.TBL_NIMONICC(1094, 194, -1, 0, "LDARG1 @1@ @CRLF@ LDARG2 @2@ @CRLF@ LDARG3 @3@ @CRLF@ LDARG4 @4@ @CRLF@ GIFSUB4 @LABEL@ @CRLF@ STE @5@"), _
        New Base.TBL_NIMONICC(1095, 195, -1, 0, "LDARG1 @1@ @CRLF@ LDARG2 @2@ @CRLF@ LDARG3 @3@ @CRLF@ LDARG4 @4@ @CRLF@ LDARG5 @5@ @CRLF@ GIFSUB5 @LABEL@ @CRLF@ STE @6@"), _
        New Base.TBL_NIMONICC(1095, 196, -1, 0, "LDARG1 @1@ @CRLF@ LDARG2 @2@ @CRLF@ LDARG3 @3@ @CRLF@ LDARG4 @4@ @CRLF@ LDARG5 @5@ @CRLF@ LDARG6 @6@ @CRLF@ GIFSUB6 @LABEL@ @CRLF@ STE @7@"), _
        New Base.TBL_NIMONICC(1095, 197, -1, 0, "LDARG1 @1@ @CRLF@ LDARG2 @2@ @CRLF@ LDARG3 @3@ @CRLF@ LDARG4 @4@ @CRLF@ LDARG5 @5@ @CRLF@ LDARG6 @6@ @CRLF@ LDARG7 @7@ @CRLF@ GIFSUB7 @LABEL@ @CRLF@ STE @8@"), _
        New Base.TBL_NIMONICC(1095, 198, -1, 0, "LDARG1 @1@ @CRLF@ LDARG2 @2@ @CRLF@ LDARG3 @3@ @CRLF@ LDARG4 @4@ @CRLF@ LDARG5 @5@ @CRLF@ LDARG6 @6@ @CRLF@ LDARG7 @7@ @CRLF@ LDARG8 @8@ @CRLF@ GIFSUB8 @LABEL@ @CRLF@ STE @9@"), _
        New Base.TBL_NIMONICC(1060, 181, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ SQTL"), _
        New Base.TBL_NIMONICC(2060, 1181, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ E_SQTL"), _
        New Base.TBL_NIMONICC(1061, 182, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ SQTEL"), _
        New Base.TBL_NIMONICC(2061, 1182, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ E_SQTEL"), _
        New Base.TBL_NIMONICC(1062, 61, -1, 0, "LDPNOL @1@ @CRLF@ LDPNOL @2@ @CRLF@ LD @3@ @CRLF@ TIMBL @2_BITBEFORE@"), _
        New Base.TBL_NIMONICC(1063, 62, -1, 0, "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ CNTBL @1_BITBEFORE@"), _
        New Base.TBL_NIMONICC(1064, 189, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ SQRFL"), _
        New Base.TBL_NIMONICC(2064, 1189, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ E_SQRFL"), _
        New Base.TBL_NIMONICC(1065, 210, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ EXPL"), _
        New Base.TBL_NIMONICC(2065, 1210, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ E_EXPL"), _
        New Base.TBL_NIMONICC(1066, 211, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ PWRL"), _
        New Base.TBL_NIMONICC(2066, 1211, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ E_PWRL"), _
        New Base.TBL_NIMONICC(1067, 212, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ LNL"), _
        New Base.TBL_NIMONICC(2067, 1212, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ E_LNL"), _
        New Base.TBL_NIMONICC(1068, 213, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ LOGL"), _
        New Base.TBL_NIMONICC(2068, 1213, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ E_LOGL"), _
        New Base.TBL_NIMONICC(1069, -100, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ PLNL 1"), _
        New Base.TBL_NIMONICC(1070, -101, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ PLNL 2"), _
        New Base.TBL_NIMONICC(1071, -102, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ PLNL 3"), _
        New Base.TBL_NIMONICC(1072, -103, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ PLNL 4"), _
        New Base.TBL_NIMONICC(1073, 218, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ LIMITL"), _
        New Base.TBL_NIMONICC(1074, 1218, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_LIMITL"), _
        New Base.TBL_NIMONICC(1075, 219, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LDPNOL @5@ @CRLF@ TMPHML"), _
        New Base.TBL_NIMONICC(1076, 220, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ RECIPL"), _
        New Base.TBL_NIMONICC(1077, 1220, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_RECIPL"), _
        New Base.TBL_NIMONICC(1078, 221, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ EORBL"), _
        New Base.TBL_NIMONICC(1079, 1221, -1, 0, "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_EORBL"), _
        New Base.TBL_NIMONICC(1080, 222, -1, 0, "LDPNOL @1@ @CRLF@ NOTBL"), _
        New Base.TBL_NIMONICC(1081, 1222, -1, 0, "LDPNOL @1@ @CRLF@ E_NOTBL"), _
        New Base.TBL_NIMONICC(1082, -110, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ PLN2L 1"), _
        New Base.TBL_NIMONICC(1083, -111, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ PLN2L 2"), _
        New Base.TBL_NIMONICC(1084, -120, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ ILNL 1"), _
        New Base.TBL_NIMONICC(1085, -121, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ ILNL 2"), _
        New Base.TBL_NIMONICC(1086, -122, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ ILNL 3"), _
        New Base.TBL_NIMONICC(1087, -123, -1, 0, "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ ILNL 4"), _
        New Base.TBL_NIMONICC(1088, -200, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LD @5@ @CRLF@ LD @6@ @CRLF@ LDPNOL @7@ @CRLF@ MXHDL 1"), _
        New Base.TBL_NIMONICC(1089, -210, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LD @5@ @CRLF@ LD @6@ @CRLF@ LDPNOL @7@ @CRLF@ MNHDL 1"), _
        New Base.TBL_NIMONICC(1090, -220, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ FLTRL 1"), _
        New Base.TBL_NIMONICC(1091, -221, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ FLTRL 2"), _
        New Base.TBL_NIMONICC(1092, -222, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ FLTRL 3"), _
        New Base.TBL_NIMONICC(1093, -223, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ FLTRL 4"), _
        New Base.TBL_NIMONICC(1094, -230, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ DEDL 1"), _
        New Base.TBL_NIMONICC(1095, -231, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ DEDL 2"), _
        New Base.TBL_NIMONICC(1096, -232, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ DEDL 3"), _
        New Base.TBL_NIMONICC(1097, -240, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ MAVL 1"), _
        New Base.TBL_NIMONICC(1098, -241, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ MAVL 2"), _
        New Base.TBL_NIMONICC(1099, -242, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ MAVL 3"), _
        New Base.TBL_NIMONICC(1100, -250, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ VELL 1"), _
        New Base.TBL_NIMONICC(1101, -251, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ VELL 2"), _
        New Base.TBL_NIMONICC(1102, -252, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ VELL 3"), _
        New Base.TBL_NIMONICC(1103, -260, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LDPNOL @5@ @CRLF@ CLMTL 1"), _
        New Base.TBL_NIMONICC(1104, -261, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LDPNOL @5@ @CRLF@ CLMTL 2"), _
        New Base.TBL_NIMONICC(1105, -262, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LDPNOL @5@ @CRLF@ CLMTL 3"), _
        New Base.TBL_NIMONICC(1106, -263, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LDPNOL @5@ @CRLF@ CLMTL 4"), _
        New Base.TBL_NIMONICC(1107, -270, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ ONDYL 1"), _
        New Base.TBL_NIMONICC(1108, -271, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ ONDYL 2"), _
        New Base.TBL_NIMONICC(1109, -272, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ ONDYL 3"), _
        New Base.TBL_NIMONICC(1110, -273, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ ONDYL 4"), _
        New Base.TBL_NIMONICC(1111, -274, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ ONDYL 5"), _
        New Base.TBL_NIMONICC(1112, -275, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ ONDYL 6"), _
        New Base.TBL_NIMONICC(1113, -276, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ ONDYL 7"), _
        New Base.TBL_NIMONICC(1114, -277, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ ONDYL 8"), _
        New Base.TBL_NIMONICC(1115, -290, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ OFDYL 1"), _
        New Base.TBL_NIMONICC(1116, -291, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ OFDYL 2"), _
        New Base.TBL_NIMONICC(1117, -292, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ OFDYL 3"), _
        New Base.TBL_NIMONICC(1118, -293, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ OFDYL 4"), _
        New Base.TBL_NIMONICC(1119, -294, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ OFDYL 5"), _
        New Base.TBL_NIMONICC(1120, -295, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ OFDYL 6"), _
        New Base.TBL_NIMONICC(1121, -296, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ OFDYL 7"), _
        New Base.TBL_NIMONICC(1122, -297, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ OFDYL 8"), _
        New Base.TBL_NIMONICC(1123, -310, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LDPNOL @5@ @CRLF@ CPOL 1"), _
        New Base.TBL_NIMONICC(1124, 223, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ CPC11L"), _
        New Base.TBL_NIMONICC(1125, 224, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ CPC12L"), _
        New Base.TBL_NIMONICC(1126, 225, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ CPC21L"), _
        New Base.TBL_NIMONICC(1127, 226, -1, 0, "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ CPC22L")}

End Module
