/*
 * Stand-in for a native parameter-table library (stubs/ParameterTable).
 *
 * The real per-series, per-version table libraries cannot be had. This small shared library
 * does their work for one table: it exports the PAR_* / PTN_* functions that part 005's
 * ParameterTableDeclarations calls (argument forms as in its IMP_* delegate types), holds a
 * handful of parameter definitions (key names, marks, types, limits, selections, menus,
 * D-register numbers) and stores what PAR_SetParameter / PTN_SetParameter set (per pattern and
 * segment for the latter).
 * It is installed as <TableFolder>/UT5xPAR10401.dll (an ELF .so under that name; dlopen does
 * not mind the extension). Built by partable.targets (imported by tests/LLP.Tests) with cc.
 *
 * Strings marked LPWStr in the delegates are UTF-16 (uint16_t); the others are UTF-8 char.
 * Return value: 0 = success, 1 = failure (unknown number, out of range, ...).
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdint.h>

#ifdef _WIN32
#define API __declspec(dllexport) int __stdcall
#else
#define API __attribute__((visibility("default"))) int
#endif

typedef uint16_t wchar16;

enum { T_SEL = 0, T_NUM = 5, T_STR = 8 };           /* PAR_GetType values (1 would be a floating value) */
enum { A_PAR = 1, A_PTN = 2, A_SEG = 3 };            /* PAR_GetArea: parameter, pattern, segment */
enum { RO = 1 };                                     /* flags: read only */

typedef struct {
    const char *key, *sign, *name, *unit;
    int type, area, size, dp, dpsrc;  /* dpsrc: 1 = decimal point follows PNO_PV_DP_L1 */
    double lower, upper;
    const char *init;
    int dreg, loop, irelay, flags;
    const char *sels;                 /* "item|disp;item|disp..." for values lower, lower+1, ... */
    int sheet, menu, group, level;    /* position on the parameter screens */
} Param;

static const Param P[] = {
 {"PNO_SYS_MODEL", "MODEL", "Model", "", T_SEL, A_PAR, 2, 0, 0, 1, 2, "1", 0, 0, 0, RO, "UT55A|UT55A;UT52A|UT52A", 0, 0, 0, 0},
 {"PNO_PARA_VER", "P.VER", "Parameter table version", "", T_STR, A_PAR, 8, 0, 0, 0, 0, "R1.04.01", 0, 0, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_CTLMD", "CTLMD", "Control mode", "", T_SEL, A_PAR, 2, 0, 0, 1, 5, "1", 5101, 0, 0, 0, "SINGLE|Single-loop control;CAS|Cascade control;CAS2|Cascade control 2;2LP|Dual-loop control;CAS-FF|Cascade control, PV feed-forward", 1, 2, 1, 0},
 {"PNO_SMP", "SMP", "Control period", "", T_SEL, A_PAR, 2, 0, 0, 0, 2, "0", 5102, 0, 0, 0, "50|50 ms;100|100 ms;200|200 ms", 1, 2, 1, 2},
 {"PNO_PRG_PTN_MAX", "PTN.MX", "Number of patterns", "", T_NUM, A_PAR, 2, 0, 0, 1, 30, "30", 0, 0, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_PRG_SEG_MAX", "SEG.MX", "Number of segments", "", T_NUM, A_PAR, 2, 0, 0, 1, 99, "99", 0, 0, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_PV_L1", "PV", "Process value (loop 1)", "", T_NUM, A_PAR, 2, 1, 1, -19999, 30000, "0", 2003, 1, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_CSP_L1", "SP", "Target setpoint (loop 1)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "0", 2004, 1, 0, 0, NULL, 1, 0, 1, 0},
 {"PNO_OUT_L1", "OUT", "Control output (loop 1)", "%", T_NUM, A_PAR, 2, 1, 0, -50, 1050, "0", 2005, 1, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_SPNO_L1", "SPNO", "Target setpoint number", "", T_NUM, A_PAR, 2, 0, 0, 1, 8, "1", 2301, 1, 0, 0, NULL, 1, 0, 1, 0},
 {"PNO_PIDNO_L1", "PIDNO", "PID number", "", T_NUM, A_PAR, 2, 0, 0, 1, 8, "1", 2302, 1, 0, 0, NULL, 1, 0, 1, 0},
 {"PNO_A_M_L1", "A/M", "Automatic/manual (loop 1)", "", T_SEL, A_PAR, 2, 0, 0, 0, 1, "0", 2101, 1, 1, 0, "AUTO|Automatic;MAN|Manual", 1, 0, 1, 0},
 {"PNO_AT_L1", "AT", "Auto-tuning (loop 1)", "", T_SEL, A_PAR, 2, 0, 0, 0, 1, "0", 2102, 1, 2, 0, "OFF|Off;ON|On", 1, 0, 1, 0},
 {"PNO_P_L1_P1", "P", "Proportional band", "%", T_NUM, A_PAR, 2, 1, 0, 1, 9999, "50", 3001, 1, 0, 0, NULL, 1, 0, 2, 0},
 {"PNO_I_L1_P1", "I", "Integral time", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "240", 3002, 1, 0, 0, NULL, 1, 0, 2, 0},
 {"PNO_D_L1_P1", "D", "Derivative time", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "60", 3003, 1, 0, 0, NULL, 1, 0, 2, 0},
 {"PNO_PV_RH_L1", "RH", "PV range upper limit", "", T_NUM, A_PAR, 2, 1, 1, -19999, 30000, "10000", 5201, 1, 0, 0, NULL, 1, 2, 1, 0},
 {"PNO_PV_RL_L1", "RL", "PV range lower limit", "", T_NUM, A_PAR, 2, 1, 1, -19999, 30000, "0", 5202, 1, 0, 0, NULL, 1, 2, 1, 0},
 {"PNO_PV_DP_L1", "SDP", "PV decimal point position", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "1", 5203, 1, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 1, 2, 1, 2},
 {"PNO_PV_UNI_L1", "UNIT", "PV unit", "", T_SEL, A_PAR, 2, 0, 0, 0, 2, "1", 5204, 1, 0, 0, "-|No unit;C|degC;F|degF", 1, 2, 1, 0},
 {"PNO_AL1_SEL_L1", "AL1", "Alarm 1 type", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "1", 4001, 1, 0, 0, "OFF|Off;PH|PV high limit;PL|PV low limit;DH|Deviation high limit;DL|Deviation low limit", 1, 1, 1, 0},
 {"PNO_A1_L1", "A1", "Alarm 1 setpoint", "", T_NUM, A_PAR, 2, 1, 1, -19999, 30000, "10000", 4002, 1, 3, 0, NULL, 1, 1, 1, 0},
 {"PNO_PTN_PNAME", "PNAME", "Pattern name", "", T_STR, A_PTN, 20, 0, 0, 0, 0, "", 0, 0, 0, 0, NULL, 2, 1, 1, 0},
 {"PNO_PTN_SSP1", "SSP", "Starting target setpoint", "", T_NUM, A_PTN, 2, 1, 1, 0, 10000, "0", 0, 1, 0, 0, NULL, 2, 1, 1, 0},
 {"PNO_SEG_TMRT", "TM.RT", "Segment time or ramp rate", "", T_SEL, A_PTN, 2, 0, 0, 0, 1, "0", 0, 0, 0, 0, "TIME|Segment time;RATE|Ramp rate", 2, 1, 1, 0},
 {"PNO_SEG_TSP", "TSP", "Final target setpoint", "", T_NUM, A_SEG, 2, 1, 1, 0, 10000, "0", 0, 1, 0, 0, NULL, 2, 2, 1, 0},
 {"PNO_SEG_TIME", "TIME", "Segment time", "s", T_NUM, A_SEG, 2, 0, 0, 0, 59999, "65535", 0, 1, 0, 0, NULL, 2, 2, 1, 0},
 /* step editor (part 002): program settings, segment operation (71 insert, 72 delete), PV and time events */
 {"PNO_PROG_SEGT", "SEG.T", "Segment setting method", "", T_SEL, A_PAR, 2, 0, 0, 0, 1, "0", 0, 0, 0, 0, "TIME|Segment time;RATE|Ramp rate", 1, 2, 1, 0},
 {"PNO_PRG_PTN2_TRA", "PT2.G", "Pattern 2 (loop 2) in use", "", T_SEL, A_PAR, 2, 0, 0, 0, 1, "0", 0, 0, 0, RO, "OFF|Off;ON|On", 0, 0, 0, 0},
 {"PNO_SYS_PROG", "PROG", "Program function", "", T_SEL, A_PAR, 2, 0, 0, 0, 1, "0", 0, 0, 0, RO, "STD|Standard;EXT|Extended", 0, 0, 0, 0},
 {"PNO_ZON_L1", "ZON", "Zone PID", "", T_SEL, A_PAR, 2, 0, 0, 0, 1, "0", 0, 0, 0, 0, "OFF|Off;ON|On", 1, 2, 1, 2},
 {"PNO_PROG_TMU", "TMU", "Program time unit", "", T_SEL, A_PAR, 2, 0, 0, 0, 1, "0", 0, 0, 0, 0, "HM|Hour.minute;MS|Minute.second", 1, 2, 1, 0},
 {"PNO_PTN_SSP2", "SSP2", "Starting target setpoint 2", "", T_NUM, A_PTN, 2, 1, 1, 0, 10000, "0", 0, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_SEG_TSP2", "TSP2", "Final target setpoint 2", "", T_NUM, A_SEG, 2, 1, 1, 0, 10000, "0", 0, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_SEG_JC", "JC", "Segment operation", "", T_NUM, A_SEG, 2, 0, 0, 0, 99, "0", 0, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_SEG_PTY1", "PV1.TY", "PV event 1 type", "", T_SEL, A_SEG, 2, 0, 0, 0, 4, "0", 0, 1, 0, 0, "OFF|Off;PV.H|PV high limit;PV.L|PV low limit;DV.H|Deviation high limit;DV.L|Deviation low limit", 2, 2, 1, 0},
 {"PNO_SEG_TSC1", "TY1", "Time event 1 type", "", T_SEL, A_SEG, 2, 0, 0, 0, 1, "0", 0, 1, 0, 0, "TIME|On/off time;SEG|Segment", 2, 2, 1, 0},
 {"PNO_SEG_TON1", "ON1", "Time event 1 on time", "s", T_NUM, A_SEG, 2, 0, 0, 0, 59999, "0", 0, 1, 0, 0, NULL, 2, 2, 1, 0},
 {"PNO_SEG_TOF1", "OFF1", "Time event 1 off time", "s", T_NUM, A_SEG, 2, 0, 0, 0, 59999, "0", 0, 1, 0, 0, NULL, 2, 2, 1, 0},
 /* registers of the tuning / register monitor (006): operation, loop 2, PID groups, setpoints, setup */
 {"PNO_S_R", "R/S", "Run/stop", "", T_SEL, A_PAR, 2, 0, 0, 0, 1, "0", 2103, 1, 0, 0, "RUN|Run;STOP|Stop", 0, 0, 0, 0},
 {"PNO_C_A_M", "C/A/M", "Cascade/automatic/manual", "", T_SEL, A_PAR, 2, 0, 0, 0, 2, "1", 2104, 1, 0, 0, "CAS|Cascade;AUTO|Automatic;MAN|Manual", 0, 0, 0, 0},
 {"PNO_R_L_L1", "R/L", "Remote/local (loop 1)", "", T_SEL, A_PAR, 2, 0, 0, 0, 1, "1", 2105, 1, 0, 0, "REM|Remote;LCL|Local", 0, 0, 0, 0},
 {"PNO_R_L_L2", "R/L2", "Remote/local (loop 2)", "", T_SEL, A_PAR, 2, 0, 0, 0, 1, "1", 2106, 2, 0, 0, "REM|Remote;LCL|Local", 0, 0, 0, 0},
 {"PNO_AT_L2", "AT2", "Auto-tuning (loop 2)", "", T_SEL, A_PAR, 2, 0, 0, 0, 1, "0", 2107, 2, 0, 0, "OFF|Off;ON|On", 0, 0, 0, 0},
 {"PNO_V_AT", "V.AT", "Valve position auto-tuning", "", T_SEL, A_PAR, 2, 0, 0, 0, 2, "0", 2108, 1, 0, 0, "OFF|Off;ON|On;ERR|Error", 0, 0, 0, 0},
 {"PNO_CSP_L2", "SP2", "Target setpoint (loop 2)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "0", 2006, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_PV_L2", "PV2", "Process value (loop 2)", "", T_NUM, A_PAR, 2, 1, 1, -19999, 30000, "0", 2007, 2, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_OUT_L2", "OUT2", "Control output (loop 2)", "%", T_NUM, A_PAR, 2, 1, 0, -50, 1050, "0", 2008, 2, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_HOUT_L1", "HOUT", "Heating-side output (loop 1)", "%", T_NUM, A_PAR, 2, 1, 0, -50, 1050, "0", 2009, 1, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_HOUT_L2", "HOUT2", "Heating-side output (loop 2)", "%", T_NUM, A_PAR, 2, 1, 0, -50, 1050, "0", 2010, 2, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_COUT_L1", "COUT", "Cooling-side output (loop 1)", "%", T_NUM, A_PAR, 2, 1, 0, -50, 1050, "0", 2011, 1, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_COUT_L2", "COUT2", "Cooling-side output (loop 2)", "%", T_NUM, A_PAR, 2, 1, 0, -50, 1050, "0", 2012, 2, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_LOAD", "LOAD", "Ladder load", "%", T_NUM, A_PAR, 2, 0, 0, 0, 100, "0", 2013, 0, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_LOAD_MAX", "LOAD.MX", "Ladder load maximum", "%", T_NUM, A_PAR, 2, 0, 0, 0, 100, "0", 2014, 0, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_MOUT_L1", "MOUT", "Manual output (loop 1)", "%", T_NUM, A_PAR, 2, 1, 0, -50, 1050, "0", 2015, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_SP_L2_S1", "SP1.2", "Target setpoint 1 (loop 2)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "0", 2321, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_SP_L2_S2", "SP2.2", "Target setpoint 2 (loop 2)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "0", 2322, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_SP_L2_S3", "SP3.2", "Target setpoint 3 (loop 2)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "0", 2323, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_SP_L2_S4", "SP4.2", "Target setpoint 4 (loop 2)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "0", 2324, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_SP_L2_S5", "SP5.2", "Target setpoint 5 (loop 2)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "0", 2325, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_SP_L2_S6", "SP6.2", "Target setpoint 6 (loop 2)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "0", 2326, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_SP_L2_S7", "SP7.2", "Target setpoint 7 (loop 2)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "0", 2327, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_SP_L2_S8", "SP8.2", "Target setpoint 8 (loop 2)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "0", 2328, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_MOUT_L2", "MOUT2", "Manual output (loop 2)", "%", T_NUM, A_PAR, 2, 1, 0, -50, 1050, "0", 2018, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_PIDNO_L2", "PIDNO2", "PID number (loop 2)", "", T_NUM, A_PAR, 2, 0, 0, 1, 8, "1", 2303, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_SP_L1_S1", "SP1", "Target setpoint 1 (loop 1)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "0", 2311, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_SP_L1_S2", "SP2", "Target setpoint 2 (loop 1)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "0", 2312, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_SP_L1_S3", "SP3", "Target setpoint 3 (loop 1)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "0", 2313, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_SP_L1_S4", "SP4", "Target setpoint 4 (loop 1)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "0", 2314, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_SP_L1_S5", "SP5", "Target setpoint 5 (loop 1)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "0", 2315, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_SP_L1_S6", "SP6", "Target setpoint 6 (loop 1)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "0", 2316, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_SP_L1_S7", "SP7", "Target setpoint 7 (loop 1)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "0", 2317, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_SP_L1_S8", "SP8", "Target setpoint 8 (loop 1)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "0", 2318, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_P_L1_P2", "P", "Proportional band (PID 2)", "%", T_NUM, A_PAR, 2, 1, 0, 1, 9999, "50", 3004, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_I_L1_P2", "I", "Integral time (PID 2)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "240", 3005, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_D_L1_P2", "D", "Derivative time (PID 2)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "60", 3006, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_P_L1_P3", "P", "Proportional band (PID 3)", "%", T_NUM, A_PAR, 2, 1, 0, 1, 9999, "50", 3007, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_I_L1_P3", "I", "Integral time (PID 3)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "240", 3008, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_D_L1_P3", "D", "Derivative time (PID 3)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "60", 3009, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_P_L1_P4", "P", "Proportional band (PID 4)", "%", T_NUM, A_PAR, 2, 1, 0, 1, 9999, "50", 3010, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_I_L1_P4", "I", "Integral time (PID 4)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "240", 3011, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_D_L1_P4", "D", "Derivative time (PID 4)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "60", 3012, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_P_L1_P5", "P", "Proportional band (PID 5)", "%", T_NUM, A_PAR, 2, 1, 0, 1, 9999, "50", 3013, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_I_L1_P5", "I", "Integral time (PID 5)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "240", 3014, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_D_L1_P5", "D", "Derivative time (PID 5)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "60", 3015, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_P_L1_P6", "P", "Proportional band (PID 6)", "%", T_NUM, A_PAR, 2, 1, 0, 1, 9999, "50", 3016, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_I_L1_P6", "I", "Integral time (PID 6)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "240", 3017, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_D_L1_P6", "D", "Derivative time (PID 6)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "60", 3018, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_P_L1_P7", "P", "Proportional band (PID 7)", "%", T_NUM, A_PAR, 2, 1, 0, 1, 9999, "50", 3019, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_I_L1_P7", "I", "Integral time (PID 7)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "240", 3020, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_D_L1_P7", "D", "Derivative time (PID 7)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "60", 3021, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_P_L1_P8", "P", "Proportional band (PID 8)", "%", T_NUM, A_PAR, 2, 1, 0, 1, 9999, "50", 3022, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_I_L1_P8", "I", "Integral time (PID 8)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "240", 3023, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_D_L1_P8", "D", "Derivative time (PID 8)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "60", 3024, 1, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_PV_RH_L2", "RH2", "PV range upper limit (loop 2)", "", T_NUM, A_PAR, 2, 1, 1, -19999, 30000, "10000", 5211, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_PV_RL_L2", "RL2", "PV range lower limit (loop 2)", "", T_NUM, A_PAR, 2, 1, 1, -19999, 30000, "0", 5212, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_PV_DP_L2", "SDP2", "PV decimal point position (loop 2)", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "1", 5213, 2, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_PV_UNI_L2", "UNIT2", "PV unit (loop 2)", "", T_SEL, A_PAR, 2, 0, 0, 0, 2, "1", 5214, 2, 0, 0, "-|No unit;C|degC;F|degF", 0, 0, 0, 0},
 {"PNO_SYS_OUTPUT1", "OT1", "Output 1 type", "", T_SEL, A_PAR, 2, 0, 0, 0, 2, "0", 5103, 1, 0, RO, "C|Current;P|Position proportional;R|Relay", 0, 0, 0, 0},
 {"PNO_SYS_OUTPUT2", "OT2", "Output 2 type", "", T_SEL, A_PAR, 2, 0, 0, 0, 2, "0", 5104, 2, 0, RO, "C|Current;P|Position proportional;R|Relay", 0, 0, 0, 0},
 {"PNO_LADDER_SELECT", "LAD", "Ladder program", "", T_SEL, A_PAR, 2, 0, 0, 0, 1, "1", 5105, 0, 0, 0, "OFF|None;ON|In use", 0, 0, 0, 0},
 {"PNO_CTL_TYPE_L1", "CNT", "Control type (loop 1)", "", T_SEL, A_PAR, 2, 0, 0, 0, 7, "0", 5106, 1, 0, 0, "PID|PID;ONOF|On-off;ONOF2|Two-position;H/C|Heating/cooling;H/C2|Heating/cooling 2;PI|PI;PID2|PID 2;PD|PD", 0, 0, 0, 0},
 {"PNO_CTL_TYPE_L2", "CNT2", "Control type (loop 2)", "", T_SEL, A_PAR, 2, 0, 0, 0, 7, "0", 5107, 2, 0, 0, "PID|PID;ONOF|On-off;ONOF2|Two-position;H/C|Heating/cooling;H/C2|Heating/cooling 2;PI|PI;PID2|PID 2;PD|PD", 0, 0, 0, 0},
 {"PNO_SYS_E1", "E1", "Suffix code E1", "", T_NUM, A_PAR, 2, 0, 0, 0, 99, "0", 5108, 0, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_SYS_E3", "E3", "Suffix code E3", "", T_NUM, A_PAR, 2, 0, 0, 0, 99, "0", 5109, 0, 0, RO, NULL, 0, 0, 0, 0},
 /* parameter window (003): menu names, input level, program pattern of setpoints, custom display 1 */
 {"PNO_MENU_OPE", "OPE", "Operation parameters", "", T_STR, A_PAR, 2, 0, 0, 0, 0, "", 0, 0, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_MENU_ALARM", "ALRM", "Alarm parameters", "", T_STR, A_PAR, 2, 0, 0, 0, 0, "", 0, 0, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_MENU_SETUP", "SETUP", "Setup parameters", "", T_STR, A_PAR, 2, 0, 0, 0, 0, "", 0, 0, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_MENU_PROG", "PROG", "Program pattern (setpoints)", "", T_STR, A_PAR, 2, 0, 0, 0, 0, "", 0, 0, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_MENU_PID_L2", "PID2", "PID groups (loop 2)", "", T_STR, A_PAR, 2, 0, 0, 0, 0, "", 0, 0, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_MENU_CUSTOM_DISPLAY1_TOOL", "CD1", "Custom display 1", "", T_STR, A_PAR, 2, 0, 0, 0, 0, "", 0, 0, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_LEVL_PARAMETER", "LEVL", "Input level", "", T_SEL, A_PAR, 2, 0, 0, 1, 3, "3", 0, 0, 0, 0, "EASY|Easy setting;STD|Standard setting;PRO|Professional setting", 0, 0, 0, 0},
 {"PNO_UT_PTN_TSP0_L1", "SSP_SEG0", "Starting target setpoint", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "2000", 0, 1, 0, 0, NULL, 2, 0, 1, 0},
 {"PNO_UT_PTN_TSP0_L2", "SSP2_SEG0", "Starting target setpoint (loop 2)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "1000", 0, 2, 0, 0, NULL, 2, 0, 1, 0},
 {"PNO_UT_PTN_TIME_SEG0", "TIME_SEG0", "Start time", "min", T_NUM, A_PAR, 2, 0, 0, 0, 0, "0", 0, 1, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_UT_PTN_TSP1_L1", "TSP_SEG1", "Target setpoint", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "5000", 0, 1, 0, 0, NULL, 2, 0, 2, 0},
 {"PNO_UT_PTN_TSP1_L2", "TSP2_SEG1", "Target setpoint (loop 2)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "2500", 0, 2, 0, 0, NULL, 2, 0, 2, 0},
 {"PNO_UT_PTN_TIME_SEG1", "TIME_SEG1", "Segment time", "min", T_NUM, A_PAR, 2, 0, 0, -1, 5999, "60", 0, 1, 0, 0, NULL, 2, 0, 2, 0},
 {"PNO_UT_PTN_TSP2_L1", "TSP_SEG2", "Target setpoint", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "8000", 0, 1, 0, 0, NULL, 2, 0, 3, 0},
 {"PNO_UT_PTN_TSP2_L2", "TSP2_SEG2", "Target setpoint (loop 2)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "4000", 0, 2, 0, 0, NULL, 2, 0, 3, 0},
 {"PNO_UT_PTN_TIME_SEG2", "TIME_SEG2", "Segment time", "min", T_NUM, A_PAR, 2, 0, 0, -1, 5999, "30", 0, 1, 0, 0, NULL, 2, 0, 3, 0},
 {"PNO_UT_PTN_TSP3_L1", "TSP_SEG3", "Target setpoint", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "3000", 0, 1, 0, 0, NULL, 2, 0, 4, 0},
 {"PNO_UT_PTN_TSP3_L2", "TSP2_SEG3", "Target setpoint (loop 2)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "1500", 0, 2, 0, 0, NULL, 2, 0, 4, 0},
 {"PNO_UT_PTN_TIME_SEG3", "TIME_SEG3", "Segment time", "min", T_NUM, A_PAR, 2, 0, 0, -1, 5999, "90", 0, 1, 0, 0, NULL, 2, 0, 4, 0},
 {"PNO_UT_PTN_TSP4_L1", "TSP_SEG4", "Target setpoint", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "0", 0, 1, 0, 0, NULL, 2, 0, 5, 0},
 {"PNO_UT_PTN_TSP4_L2", "TSP2_SEG4", "Target setpoint (loop 2)", "", T_NUM, A_PAR, 2, 1, 1, 0, 10000, "0", 0, 2, 0, 0, NULL, 2, 0, 5, 0},
 {"PNO_UT_PTN_TIME_SEG4", "TIME_SEG4", "Segment time", "min", T_NUM, A_PAR, 2, 0, 0, -1, 5999, "-1", 0, 1, 0, 0, NULL, 2, 0, 5, 0},
 {"PNO_P_L2_P1", "P", "Proportional band (loop 2)", "%", T_NUM, A_PAR, 2, 1, 0, 1, 9999, "500", 3101, 2, 0, 0, NULL, 1, 3, 1, 0},
 {"PNO_I_L2_P1", "I", "Integral time (loop 2)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "240", 3102, 2, 0, 0, NULL, 1, 3, 1, 0},
 {"PNO_D_L2_P1", "D", "Derivative time (loop 2)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "60", 3103, 2, 0, 0, NULL, 1, 3, 1, 0},
 {"PNO_P_L2_P2", "P", "Proportional band (loop 2)", "%", T_NUM, A_PAR, 2, 1, 0, 1, 9999, "800", 3104, 2, 0, 0, NULL, 1, 3, 2, 0},
 {"PNO_I_L2_P2", "I", "Integral time (loop 2)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "120", 3105, 2, 0, 0, NULL, 1, 3, 2, 0},
 {"PNO_D_L2_P2", "D", "Derivative time (loop 2)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "30", 3106, 2, 0, 0, NULL, 1, 3, 2, 0},
 {"PNO_P_L2_P3", "P", "Proportional band (loop 2)", "%", T_NUM, A_PAR, 2, 1, 0, 1, 9999, "1000", 3107, 2, 0, 0, NULL, 1, 3, 3, 0},
 {"PNO_I_L2_P3", "I", "Integral time (loop 2)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "300", 3108, 2, 0, 0, NULL, 1, 3, 3, 0},
 {"PNO_D_L2_P3", "D", "Derivative time (loop 2)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "0", 3109, 2, 0, 0, NULL, 1, 3, 3, 0},
 {"PNO_P_L2_P4", "P", "Proportional band (loop 2, PID 4)", "%", T_NUM, A_PAR, 2, 1, 0, 1, 9999, "500", 3110, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_I_L2_P4", "I", "Integral time (loop 2, PID 4)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "240", 3111, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_D_L2_P4", "D", "Derivative time (loop 2, PID 4)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "60", 3112, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_P_L2_P5", "P", "Proportional band (loop 2, PID 5)", "%", T_NUM, A_PAR, 2, 1, 0, 1, 9999, "500", 3113, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_I_L2_P5", "I", "Integral time (loop 2, PID 5)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "240", 3114, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_D_L2_P5", "D", "Derivative time (loop 2, PID 5)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "60", 3115, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_P_L2_P6", "P", "Proportional band (loop 2, PID 6)", "%", T_NUM, A_PAR, 2, 1, 0, 1, 9999, "500", 3116, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_I_L2_P6", "I", "Integral time (loop 2, PID 6)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "240", 3117, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_D_L2_P6", "D", "Derivative time (loop 2, PID 6)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "60", 3118, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_P_L2_P7", "P", "Proportional band (loop 2, PID 7)", "%", T_NUM, A_PAR, 2, 1, 0, 1, 9999, "500", 3119, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_I_L2_P7", "I", "Integral time (loop 2, PID 7)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "240", 3120, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_D_L2_P7", "D", "Derivative time (loop 2, PID 7)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "60", 3121, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_P_L2_P8", "P", "Proportional band (loop 2, PID 8)", "%", T_NUM, A_PAR, 2, 1, 0, 1, 9999, "500", 3122, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_I_L2_P8", "I", "Integral time (loop 2, PID 8)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "240", 3123, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_D_L2_P8", "D", "Derivative time (loop 2, PID 8)", "s", T_NUM, A_PAR, 2, 0, 0, 0, 6000, "60", 3124, 2, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_PVDISP_DREG_CD1", "PV.D", "PV display D register", "", 12, A_PAR, 2, 0, 0, 0, 9999, "2004", 0, 0, 0, 0, NULL, 3, 0, 1, 0},
 {"PNO_DATADISP_DREG_CD1", "DT.D", "Data display D register", "", 12, A_PAR, 2, 0, 0, 0, 9999, "2005", 0, 0, 0, 0, NULL, 3, 0, 1, 0},
 {"PNO_BARUPDISP_SEL_CD1", "BARU.S", "Upper bar display", "", T_SEL, A_PAR, 2, 0, 0, 0, 3, "1", 0, 0, 0, 0, "OFF|Off;PV|PV;SP|Setpoint;OUT|Output", 3, 0, 1, 0},
 {"PNO_BARUPDISP_TYPE_CD1", "BARU.T", "Upper bar type", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|Type 0;1|Type 1;2|Type 2;3|Type 3;4|Type 4", 3, 0, 1, 0},
 {"PNO_BARDOWNDISP_SEL_CD1", "BARD.S", "Lower bar display", "", T_SEL, A_PAR, 2, 0, 0, 0, 3, "0", 0, 0, 0, 0, "OFF|Off;PV|PV;SP|Setpoint;OUT|Output", 3, 0, 1, 0},
 {"PNO_BARDOWNDISP_TYPE_CD1", "BARD.T", "Lower bar type", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|Type 0;1|Type 1;2|Type 2;3|Type 3;4|Type 4", 3, 0, 1, 0},
 {"PNO_EVENT1_RERAY_CD1", "EV1.I", "Event lamp 1 I relay", "", 11, A_PAR, 2, 0, 0, 0, 9999, "1", 0, 0, 0, 0, NULL, 3, 0, 1, 0},
 {"PNO_EVENT2_RERAY_CD1", "EV2.I", "Event lamp 2 I relay", "", 11, A_PAR, 2, 0, 0, 0, 9999, "2", 0, 0, 0, 0, NULL, 3, 0, 1, 0},
 {"PNO_EVENT3_RERAY_CD1", "EV3.I", "Event lamp 3 I relay", "", 11, A_PAR, 2, 0, 0, 0, 9999, "0", 0, 0, 0, 0, NULL, 3, 0, 1, 0},
 {"PNO_EVENT4_RERAY_CD1", "EV4.I", "Event lamp 4 I relay", "", 11, A_PAR, 2, 0, 0, 0, 9999, "0", 0, 0, 0, 0, NULL, 3, 0, 1, 0},
 {"PNO_EVENT5_RERAY_CD1", "EV5.I", "Event lamp 5 I relay", "", 11, A_PAR, 2, 0, 0, 0, 9999, "0", 0, 0, 0, 0, NULL, 3, 0, 1, 0},
 {"PNO_EVENT6_RERAY_CD1", "EV6.I", "Event lamp 6 I relay", "", 11, A_PAR, 2, 0, 0, 0, 9999, "0", 0, 0, 0, 0, NULL, 3, 0, 1, 0},
 {"PNO_EVENT7_RERAY_CD1", "EV7.I", "Event lamp 7 I relay", "", 11, A_PAR, 2, 0, 0, 0, 9999, "0", 0, 0, 0, 0, NULL, 3, 0, 1, 0},
 {"PNO_EVENT8_RERAY_CD1", "EV8.I", "Event lamp 8 I relay", "", 11, A_PAR, 2, 0, 0, 0, 9999, "0", 0, 0, 0, 0, NULL, 3, 0, 1, 0},
 {"PNO_STS_LOOP_CD1", "STS.L", "Status display loop", "", T_SEL, A_PAR, 2, 0, 0, 0, 1, "1", 0, 0, 0, 0, "OFF|Off;L1|Loop 1", 3, 0, 1, 0},
 /* ladder editor and monitor (004): program name and steps, run mode, error status, burnout, constants K01-K30 */
 {"PNO_LADDER_NAME", "L.NAME", "Ladder program name", "", T_STR, A_PAR, 8, 0, 0, 0, 0, "LADDER1", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_LADDER_MAX_STEP", "L.STEP", "Ladder maximum steps", "", T_NUM, A_PAR, 2, 0, 0, 0, 9999, "500", 0, 0, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_LADDER_MODE", "L.MODE", "Ladder run mode", "", T_SEL, A_PAR, 2, 0, 0, 0, 3, "0", 2016, 0, 0, 0, "RUN|Run;1SCAN|1 scan;STOP|Stop;RESET|Reset and run", 0, 0, 0, 0},
 {"PNO_LADDERERR_STS", "L.ERR", "Ladder error status", "", T_NUM, A_PAR, 2, 0, 0, 0, 255, "0", 2017, 0, 0, RO, NULL, 0, 0, 0, 0},
 {"PNO_PV_BOSEL_STS_L1", "BO.PV1", "Burnout terminals", "", T_NUM, A_PAR, 2, 0, 0, 0, 255, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_RSP_BOSEL_STS_L1", "BO.RSP1", "Burnout terminals", "", T_NUM, A_PAR, 2, 0, 0, 0, 255, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_PV_BOSEL_STS_L2", "BO.PV2", "Burnout terminals", "", T_NUM, A_PAR, 2, 0, 0, 0, 255, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_RSP_BOSEL_STS_L2", "BO.RSP2", "Burnout terminals", "", T_NUM, A_PAR, 2, 0, 0, 0, 255, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K01", "K01", "Ladder constant 1", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K01D", "K01.DP", "Ladder constant 1 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K02", "K02", "Ladder constant 2", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K02D", "K02.DP", "Ladder constant 2 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K03", "K03", "Ladder constant 3", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K03D", "K03.DP", "Ladder constant 3 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K04", "K04", "Ladder constant 4", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K04D", "K04.DP", "Ladder constant 4 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K05", "K05", "Ladder constant 5", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K05D", "K05.DP", "Ladder constant 5 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K06", "K06", "Ladder constant 6", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K06D", "K06.DP", "Ladder constant 6 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K07", "K07", "Ladder constant 7", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K07D", "K07.DP", "Ladder constant 7 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K08", "K08", "Ladder constant 8", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K08D", "K08.DP", "Ladder constant 8 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K09", "K09", "Ladder constant 9", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K09D", "K09.DP", "Ladder constant 9 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K10", "K10", "Ladder constant 10", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K10D", "K10.DP", "Ladder constant 10 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K11", "K11", "Ladder constant 11", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K11D", "K11.DP", "Ladder constant 11 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K12", "K12", "Ladder constant 12", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K12D", "K12.DP", "Ladder constant 12 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K13", "K13", "Ladder constant 13", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K13D", "K13.DP", "Ladder constant 13 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K14", "K14", "Ladder constant 14", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K14D", "K14.DP", "Ladder constant 14 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K15", "K15", "Ladder constant 15", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K15D", "K15.DP", "Ladder constant 15 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K16", "K16", "Ladder constant 16", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K16D", "K16.DP", "Ladder constant 16 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K17", "K17", "Ladder constant 17", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K17D", "K17.DP", "Ladder constant 17 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K18", "K18", "Ladder constant 18", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K18D", "K18.DP", "Ladder constant 18 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K19", "K19", "Ladder constant 19", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K19D", "K19.DP", "Ladder constant 19 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K20", "K20", "Ladder constant 20", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K20D", "K20.DP", "Ladder constant 20 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K21", "K21", "Ladder constant 21", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K21D", "K21.DP", "Ladder constant 21 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K22", "K22", "Ladder constant 22", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K22D", "K22.DP", "Ladder constant 22 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K23", "K23", "Ladder constant 23", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K23D", "K23.DP", "Ladder constant 23 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K24", "K24", "Ladder constant 24", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K24D", "K24.DP", "Ladder constant 24 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K25", "K25", "Ladder constant 25", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K25D", "K25.DP", "Ladder constant 25 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K26", "K26", "Ladder constant 26", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K26D", "K26.DP", "Ladder constant 26 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K27", "K27", "Ladder constant 27", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K27D", "K27.DP", "Ladder constant 27 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K28", "K28", "Ladder constant 28", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K28D", "K28.DP", "Ladder constant 28 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K29", "K29", "Ladder constant 29", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K29D", "K29.DP", "Ladder constant 29 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 {"PNO_K30", "K30", "Ladder constant 30", "", T_NUM, A_PAR, 2, 0, 0, -19999, 30000, "0", 0, 0, 0, 0, NULL, 0, 0, 0, 0},
 {"PNO_K30D", "K30.DP", "Ladder constant 30 decimal point", "", T_SEL, A_PAR, 2, 0, 0, 0, 4, "0", 0, 0, 0, 0, "0|0;1|0.0;2|0.00;3|0.000;4|0.0000", 0, 0, 0, 0},
 /* TIM / CNT operands (004): clocks, timer bits T1-T2, counter bits C1-C2 (the TIML / CNTL operand is the sign's last digit) */
 {"PNO_CLK1", "CLK01", "0.1 s clock", "", T_SEL, A_PAR, 2, 0, 0, 0, 1, "0", 0, 0, 0, RO, "OFF|Off;ON|On", 0, 0, 0, 0},
 {"PNO_CLK10", "CLK10", "1 s clock", "", T_SEL, A_PAR, 2, 0, 0, 0, 1, "0", 0, 0, 0, RO, "OFF|Off;ON|On", 0, 0, 0, 0},
 {"PNO_TIM1_BIT", "T1", "Timer 1", "", T_SEL, A_PAR, 2, 0, 0, 0, 1, "0", 0, 0, 0, RO, "OFF|Off;ON|On", 0, 0, 0, 0},
 {"PNO_TIM2_BIT", "T2", "Timer 2", "", T_SEL, A_PAR, 2, 0, 0, 0, 1, "0", 0, 0, 0, RO, "OFF|Off;ON|On", 0, 0, 0, 0},
 {"PNO_CNT1_BIT", "C1", "Counter 1", "", T_SEL, A_PAR, 2, 0, 0, 0, 1, "0", 0, 0, 0, RO, "OFF|Off;ON|On", 0, 0, 0, 0},
 {"PNO_CNT2_BIT", "C2", "Counter 2", "", T_SEL, A_PAR, 2, 0, 0, 0, 1, "0", 0, 0, 0, RO, "OFF|Off;ON|On", 0, 0, 0, 0},
};
#define NPAR ((int)(sizeof(P) / sizeof(P[0])))
#define PAT(p) (P[p].area != A_PAR)

typedef struct { const char *name; int sheet, menu, pattern; } Menu;   /* pattern: PTN_* menu */
static const Menu M[] = {
    {"PNO_MENU_OPE", 1, 0, 0}, {"PNO_MENU_ALARM", 1, 1, 0}, {"PNO_MENU_SETUP", 1, 2, 0}, {"PNO_MENU_PROG", 2, 1, 1},
    {"PNO_MENU_PROG_SEG", 2, 2, 1},
    /* parameter window (003): program pattern of setpoints (START, SEG1..4) and custom display 1 */
    {"PNO_MENU_PROG", 2, 0, 0}, {"PNO_MENU_PID_L2", 1, 3, 0}, {"PNO_MENU_CUSTOM_DISPLAY1_TOOL", 3, 0, 0},
};
#define NMENU ((int)(sizeof(M) / sizeof(M[0])))

typedef struct { int start, end; const char *g1, *g2, *g3; } RegRow;
static const RegRow R[] = {
    {2001, 2400, "Process data", "Loop 1", "Operation"},
    {3001, 3999, "PID", "Loop 1", "PID group 1"},
    {4001, 4999, "Alarm", "Loop 1", "Alarm setpoints"},
    {5001, 5999, "Setup", "Input", "Control"},
};
#define NROW ((int)(sizeof(R) / sizeof(R[0])))

static const char *RES[] = {"UT55A", "UT52A"};   /* resource type 0: model names */

/* ---- stored values ---- */
#define VLEN 64
static char val[NPAR][VLEN];
typedef struct { int p, ptn, seg; char v[VLEN]; } SegVal;
#define NSEG 4096
static SegVal seg[NSEG];
static int nseg, inited, langid = 9;

static void init_values(void)
{
    for (int i = 0; i < NPAR; i++) snprintf(val[i], VLEN, "%s", P[i].init);
    nseg = 0;
    inited = 1;
}

/* parameter index from a 1-based parameter number, -1 if unknown */
static int idx(int pno)
{
    if (!inited) init_values();
    return (pno >= 1 && pno <= NPAR) ? pno - 1 : -1;
}

static char *ptn_slot(int p, int ptn, int sg, int create)
{
    if (P[p].area == A_PTN) sg = 1;
    for (int i = 0; i < nseg; i++)
        if (seg[i].p == p && seg[i].ptn == ptn && seg[i].seg == sg) return seg[i].v;
    if (!create || nseg >= NSEG) return NULL;
    seg[nseg].p = p; seg[nseg].ptn = ptn; seg[nseg].seg = sg;
    snprintf(seg[nseg].v, VLEN, "%s", P[p].init);
    return seg[nseg++].v;
}

static const char *get_val(int p, int ptn, int sg)
{
    if (!PAT(p)) return val[p];
    const char *s = ptn_slot(p, ptn, sg, 0);
    return s ? s : P[p].init;
}

static void put(char *dst, const char *src) { strcpy(dst, src ? src : ""); }

static void wput(wchar16 *dst, const char *src)
{
    while (src && *src) *dst++ = (unsigned char)*src++;
    *dst = 0;
}

/* n-th (0-based) selection of a parameter: item and display text */
static int sel_at(int p, int n, char *item, char *disp)
{
    const char *s = P[p].sels;
    if (!s || n < 0) return 0;
    for (; n > 0; n--) { s = strchr(s, ';'); if (!s) return 0; s++; }
    const char *bar = strchr(s, '|'), *end = strchr(s, ';');
    if (!end) end = s + strlen(s);
    if (item) { memcpy(item, s, bar - s); item[bar - s] = 0; }
    if (disp) { memcpy(disp, bar + 1, end - bar - 1); disp[end - bar - 1] = 0; }
    return 1;
}

/* all display texts as 'A'@'B'@'C' */
static void sel_list(int p, char *out)
{
    char d[128];
    out[0] = 0;
    for (int n = 0; sel_at(p, n, NULL, d); n++) {
        if (n) strcat(out, "@");
        strcat(out, "'"); strcat(out, d); strcat(out, "'");
    }
}

/* 0 when the data is a valid value of the parameter */
static int limit_check(int p, const char *data)
{
    if (!data) return 1;
    if (P[p].type == T_STR) return strlen(data) <= (size_t)P[p].size ? 0 : 1;
    char *end;
    double v = strtod(data, &end);
    while (*end == ' ') end++;
    if (end == data || *end) return 1;
    if (P[p].type == T_SEL && v != (long)v) return 1;
    return (v >= P[p].lower && v <= P[p].upper) ? 0 : 1;
}

static int find_by(const char *s, int by_sign);

/* Segment operation (PNO_SEG_JC): 71 inserts a segment at sg (time 0, the later segments move up),
 * 72 deletes segment sg (the later segments move down). */
static int seg_operation(int p, const char *data, int ptn, int sg)
{
    int op = atoi(data);
    if (strcmp(P[p].key, "PNO_SEG_JC") != 0 || (op != 71 && op != 72)) return -1;
    for (int i = 0; i < nseg; i++) {
        if (seg[i].ptn != ptn || P[seg[i].p].area != A_SEG) continue;
        if (op == 72 && seg[i].seg == sg) { seg[i--] = seg[--nseg]; continue; }
        if (seg[i].seg > sg || (op == 71 && seg[i].seg == sg)) seg[i].seg += (op == 71) ? 1 : -1;
    }
    if (op == 71) {
        char *t = ptn_slot(find_by("PNO_SEG_TIME", 0), ptn, sg, 1);
        if (!t) return 1;
        strcpy(t, "0");
    }
    return 0;
}

static int set_val(int p, const char *data, int ptn, int sg)
{
    if (!data) return 1;
    int op = PAT(p) ? seg_operation(p, data, ptn, sg) : -1;
    if (op >= 0) return op;
    char *dst = PAT(p) ? ptn_slot(p, ptn, sg, 1) : val[p];
    if (!dst) return 1;
    snprintf(dst, VLEN, "%s", data);
    while (*dst && dst[strlen(dst) - 1] == ' ') dst[strlen(dst) - 1] = 0;
    return 0;
}

static int find_by(const char *s, int by_sign)
{
    if (!inited) init_values();
    for (int i = 0; s && i < NPAR; i++)
        if (strcmp(by_sign ? P[i].sign : P[i].key, s) == 0) return i;
    return -1;
}

static int dp_of(int p)
{
    int dpp = find_by("PNO_PV_DP_L1", 0);
    return P[p].dpsrc ? atoi(val[dpp]) : P[p].dp;
}

static int details(int p, char *sign, wchar16 *name, char *data, char *unit, char *key, char *dcu,
                   double *up, double *low, int *f_up, int *f_para, int *f_ld, int *f_st, int *f_dbg,
                   int *f_mnt, int *f_prof, int *canw, char *attr, int ptn, int sg)
{
    put(sign, P[p].sign); wput(name, P[p].name); put(data, get_val(p, ptn, sg)); put(unit, P[p].unit);
    put(key, P[p].key); put(dcu, P[p].sign);
    *up = P[p].upper; *low = P[p].lower;
    int w = !(P[p].flags & RO);
    *f_up = w; *f_para = P[p].sheet != 0; *f_ld = *f_st = P[p].dreg != 0; *f_dbg = *f_mnt = 1;
    *f_prof = PAT(p); *canw = w && P[p].dreg != 0;
    sprintf(attr, "0x%02X", P[p].level);
    return 0;
}

static int menu_find(int sheet, int menu, int pattern)
{
    for (int i = 0; i < NMENU; i++)
        if (M[i].sheet == sheet && M[i].menu == menu && M[i].pattern == pattern) return i;
    return -1;
}

static int menu_info(int m, char *name, int *num, int *groups, int *first, int *atr)
{
    if (m < 0) return 1;
    *num = 0; *groups = 0; *first = 0; *atr = 0;
    for (int i = 0; i < NPAR; i++) {
        if (P[i].sheet != M[m].sheet || P[i].menu != M[m].menu) continue;
        if (!*num) *first = i + 1;
        (*num)++;
        if (P[i].group > *groups) *groups = P[i].group;
    }
    if (name) put(name, M[m].name);
    return 0;
}

static int menu_by_name(const char *name, int pattern, int *sheet, int *menu, int *num, int *groups, int *first, int *atr)
{
    for (int m = 0; name && m < NMENU; m++)
        if (strcmp(M[m].name, name) == 0 && menu_find(M[m].sheet, M[m].menu, pattern) == m) {
            *sheet = M[m].sheet; *menu = M[m].menu;
            return menu_info(m, NULL, num, groups, first, atr);
        }
    return 1;
}

/* screenIndex-th (1-based) parameter shown in a group at the display level */
static int para_on_screen(int sheet, int menu, int group, int level, int screenIndex, int pattern,
                          int *pindex, char *name, int *attr)
{
    if (!inited) init_values();
    if (menu_find(sheet, menu, pattern) < 0) return 1;
    for (int i = 0, n = 0; i < NPAR; i++) {
        if (P[i].sheet != sheet || P[i].menu != menu || P[i].group != group || P[i].level > level) continue;
        if (++n == screenIndex) { *pindex = i + 1; put(name, P[i].key); *attr = P[i].level; return 0; }
    }
    return 1;
}

/* ================= PAR_* ================= */

API PAR_SetInitializeDLL(void) { init_values(); return 0; }

API PAR_CheckFileName(void) { return 0; }

API PAR_SetLanguageID(int id, const char *name)
{
    (void)name;
    if (id != 9 && id != 17) return 1;   /* English, Japanese */
    langid = id;
    return 0;
}

API PAR_GetParameterNoByName(const char *key, int *pno) { int p = find_by(key, 0); *pno = p + 1; return p < 0; }
API PAR_GetParameterNoBySign(const char *sign, int *pno) { int p = find_by(sign, 1); *pno = p + 1; return p < 0; }

API PAR_GetType(int pno, int *t) { int p = idx(pno); if (p < 0) return 1; *t = P[p].type; return 0; }
API PAR_GetArea(int pno, int *a) { int p = idx(pno); *a = p < 0 ? 0 : P[p].area; return p < 0; }
API PAR_GetSize(int pno, int *s) { int p = idx(pno); *s = p < 0 ? 0 : P[p].size; return p < 0; }
API PAR_GetLoop(int pno, int *l) { int p = idx(pno); if (p < 0) return 1; *l = P[p].loop; return 0; }
/* decimal point type: 0..4 a fixed number of decimals, 5 the decimal point follows a source parameter */
API PAR_GetDp(int pno, int *t) { int p = idx(pno); if (p < 0) return 1; *t = P[p].dpsrc ? 5 : P[p].dp; return 0; }
API PAR_GetDPReal(int pno, int *dp) { int p = idx(pno); if (p < 0) return 1; *dp = dp_of(p); return 0; }

API PAR_GetDRegNo(int pno, int *s, int *e)
{
    int p = idx(pno);
    if (p < 0 || !P[p].dreg) return 1;
    *s = *e = P[p].dreg;
    return 0;
}

API PAR_GetIRelayNo(int pno, int *r)
{
    int p = idx(pno);
    if (p < 0 || !P[p].irelay) return 1;
    *r = P[p].irelay - 1;
    return 0;
}

API PAR_GetParaNoByIRelayNo(int r, int *pno, int *rd, int *wr, int *bit)
{
    if (!inited) init_values();
    *pno = 65535;
    for (int i = 0; i < NPAR; i++)
        if (P[i].irelay && P[i].irelay == r) {
            *pno = i + 1; *rd = 1; *wr = !(P[i].flags & RO); *bit = 0;
            return 0;
        }
    return 1;
}

/* d is the D-register number, one more than the register address PAR_GetDRegNo gives
   (the parameter window writes and looks up PAR_GetDRegNo + 1) */
API PAR_GetParaNoByDRegNo(int d, int *pno, int *vis, int *rd, int *wr, int *fl)
{
    if (!inited) init_values();
    *pno = 65535;
    for (int i = 0; i < NPAR; i++)
        if (P[i].dreg && P[i].dreg + 1 == d) {
            *pno = i + 1; *vis = 1; *rd = 1; *wr = !(P[i].flags & RO); *fl = 0;
            return 0;
        }
    return 1;
}

API PAR_GetDRegisterMapInfo(int row, int *s, int *e, int *disp, wchar16 *g1, wchar16 *g2, wchar16 *g3, int *fl, int *isd)
{
    if (row < 1 || row > NROW) return 1;
    const RegRow *r = &R[row - 1];
    *s = r->start; *e = r->end; *disp = 1; *fl = 0; *isd = 1;
    wput(g1, r->g1); wput(g2, r->g2); wput(g3, r->g3);
    return 0;
}

API PAR_GetLimitParaNo(int *s, int *e) { *s = 1; *e = NPAR; return 0; }

API PAR_GetLimitValue(int pno, double *up, double *low)
{
    int p = idx(pno);
    if (p < 0) return 1;
    *up = P[p].upper; *low = P[p].lower;
    return 0;
}

API PAR_GetInitValue(int pno, char *v, int *t)
{
    int p = idx(pno);
    if (p < 0) return 1;
    put(v, P[p].init); *t = P[p].type;
    return 0;
}

API PAR_GetUnitReal(int pno, char *u) { int p = idx(pno); if (p < 0) return 1; put(u, P[p].unit); return 0; }

API PAR_GetParameter(int pno, char *data) { int p = idx(pno); if (p < 0) return 1; put(data, get_val(p, 1, 1)); return 0; }
API PAR_SetParameter(int pno, const char *data) { int p = idx(pno); return p < 0 ? 1 : set_val(p, data, 1, 1); }
API PAR_IsNotLimitPara(int pno, const char *data) { int p = idx(pno); return p < 0 ? 1 : limit_check(p, data); }

API PAR_IsNotSkipPara(int pno, int atb, int level)
{
    int p = idx(pno);
    (void)atb;
    if (p < 0) return 1;
    return P[p].level > level ? 1 : 0;   /* 0: shown at this level, 1: skipped */
}

API PAR_GetParameterDetails(int pno, char *sign, wchar16 *name, char *data, char *unit, char *key, char *dcu,
                            double *up, double *low, int *f_up, int *f_para, int *f_ld, int *f_st, int *f_dbg,
                            int *f_mnt, int *f_prof, int *canw, char *attr)
{
    int p = idx(pno);
    if (p < 0) return 1;
    return details(p, sign, name, data, unit, key, dcu, up, low, f_up, f_para, f_ld, f_st, f_dbg, f_mnt, f_prof, canw, attr, 1, 1);
}

API PAR_GetSelectionName(int pno, int sno, char *item, wchar16 *disp)
{
    int p = idx(pno);
    char it[128], list[2048];
    if (p < 0 || P[p].type != T_SEL || !sel_at(p, sno - (int)P[p].lower, it, NULL)) return 1;
    put(item, it);
    sel_list(p, list);
    if (disp) wput(disp, list);
    return 0;
}

API PAR_GetSelectionName_NoLimit(int pno, int sno, char *item, wchar16 *disp) { return PAR_GetSelectionName(pno, sno, item, disp); }

API PAR_GetDispSelection(int pno, wchar16 *disp)
{
    int p = idx(pno);
    char list[2048];
    if (p < 0 || P[p].type != T_SEL) return 1;
    sel_list(p, list);
    wput(disp, list);
    return 0;
}

API PAR_GetSelectionFiducial(int pno, int *f)
{
    int p = idx(pno);
    if (p < 0 || P[p].type != T_SEL) return 1;
    *f = (int)P[p].lower;
    return 0;
}

API PAR_GetResorceInfo(int type, int index, wchar16 *v)
{
    if (type != 0 || index < 0 || index >= (int)(sizeof(RES) / sizeof(RES[0]))) return 1;
    wput(v, RES[index]);
    return 0;
}

/* decimal point sources: index 0 is PNO_PV_DP_L1 (dp type 5 takes its value from source 1) */
API PAR_GetDpSourceInfo(int i, int *pno, int *dreg, int *t, int *s1, int *s2, int *s3, int *s4, int *s5,
                        int *s6, int *s7, int *s8, int *s9, int *s10)
{
    int p = find_by("PNO_PV_DP_L1", 0);
    if (i != 0) return 1;
    *pno = p + 1; *dreg = P[p].dreg; *t = 5;
    *s1 = p + 1; *s2 = *s3 = *s4 = *s5 = *s6 = *s7 = *s8 = *s9 = *s10 = 0;
    return 0;
}

API PAR_GetDpRealWithSource(int t, int s1, int s2, int s3, int s4, int s5, int s6, int s7, int s8, int s9, int s10, int *dp)
{
    (void)s2; (void)s3; (void)s4; (void)s5; (void)s6; (void)s7; (void)s8; (void)s9; (void)s10;
    if (t >= 0 && t < 5) { *dp = t; return 0; }
    if (t != 5) return 1;
    *dp = s1;
    return 0;
}

/* MS code check: the model (1 = UT55A, 2 = UT52A) and the special codes 0..9 */
API PAR_IsValidityMSCode(int mstype, int msmodel, int t1, int t2, int t3, int guide, int fixed, int o1, int o2, int ret,
                         int rspdi, int lps, int hba, int e1, int e2, int e3, int e4, int pwr, int step, int treat,
                         const int *toku, int mdl)
{
    (void)mstype; (void)t1; (void)t2; (void)t3; (void)guide; (void)fixed; (void)o1; (void)o2; (void)ret; (void)rspdi;
    (void)lps; (void)hba; (void)e1; (void)e2; (void)e3; (void)e4; (void)pwr; (void)step; (void)treat; (void)mdl;
    if (msmodel != 1 && msmodel != 2) return 1;
    for (int i = 0; toku && i < 7; i++)
        if (toku[i] < 0 || toku[i] > 9) return 1;
    return 0;
}

API PAR_GetMenuInfoByIndex(int sheet, int menu, char *name, int *num, int *groups, int *first, int *atr)
{
    return menu_info(menu_find(sheet, menu, 0), name, num, groups, first, atr);
}

API PAR_GetMenuInfoByName(const char *name, int *sheet, int *menu, int *num, int *groups, int *first, int *atr)
{
    return menu_by_name(name, 0, sheet, menu, num, groups, first, atr);
}

API PAR_GetParaInfoByScreen(int sheet, int menu, int group, int level, int screenIndex, int *pindex, char *name, int *attr, int cancel)
{
    (void)cancel;
    return para_on_screen(sheet, menu, group, level, screenIndex, 0, pindex, name, attr);
}

/* ================= PTN_* (pattern and segment numbers 1..99 come last) ================= */

API PTN_GetParameter(int pno, char *data, int ptn, int sg) { int p = idx(pno); if (p < 0) return 1; put(data, get_val(p, ptn, sg)); return 0; }
API PTN_SetParameter(int pno, const char *data, int inc, int ptn, int sg) { int p = idx(pno); (void)inc; return p < 0 ? 1 : set_val(p, data, ptn, sg); }
API PTN_IsNotLimitPara(int pno, const char *data, int ptn, int sg) { (void)ptn; (void)sg; return PAR_IsNotLimitPara(pno, data); }
API PTN_GetDPReal(int pno, int *dp, int ptn, int sg) { (void)ptn; (void)sg; return PAR_GetDPReal(pno, dp); }
API PTN_GetUnitReal(int pno, char *u, int ptn, int sg) { (void)ptn; (void)sg; return PAR_GetUnitReal(pno, u); }
API PTN_GetLimitValue(int pno, double *up, double *low, int ptn, int sg) { (void)ptn; (void)sg; return PAR_GetLimitValue(pno, up, low); }

API PTN_GetSelectionName(int pno, int sno, char *item, wchar16 *disp, int ptn, int sg)
{
    (void)ptn; (void)sg;
    return PAR_GetSelectionName(pno, sno, item, disp);
}

API PTN_GetParameterDetails(int pno, char *sign, wchar16 *name, char *data, char *unit, char *key, char *dcu,
                            double *up, double *low, int *f_up, int *f_para, int *f_ld, int *f_st, int *f_dbg,
                            int *f_mnt, int *f_prof, int *canw, char *attr, int ptn, int sg)
{
    int p = idx(pno);
    if (p < 0) return 1;
    return details(p, sign, name, data, unit, key, dcu, up, low, f_up, f_para, f_ld, f_st, f_dbg, f_mnt, f_prof, canw, attr, ptn, sg);
}

API PTN_GetMenuInfoByIndex(int sheet, int menu, char *name, int *num, int *groups, int *first, int *atr)
{
    return menu_info(menu_find(sheet, menu, 1), name, num, groups, first, atr);
}

API PTN_GetMenuInfoByName(const char *name, int *sheet, int *menu, int *num, int *groups, int *first, int *atr)
{
    return menu_by_name(name, 1, sheet, menu, num, groups, first, atr);
}

API PTN_GetParaInfoByScreen(int sheet, int menu, int group, int level, int screenIndex, int *pindex, char *name, int *attr, int cancel)
{
    (void)cancel;
    return para_on_screen(sheet, menu, group, level, screenIndex, 1, pindex, name, attr);
}

/* Custom-import hash: the stand-in has no key, so it reports its own type and version with an
 * empty hash, and part 005's import refuses it. */
API L5AGetHash(const char *data, char *hash, int *type, char *version)
{
    (void)data;
    hash[0] = 0;
    *type = 0;
    strcpy(version, "R1.04.01");
    return 0;
}
