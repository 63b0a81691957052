' Gives named parameter numbers for junction graph outputs; the numbers are sparse and some names
' share one value.
Option Strict Off
Option Explicit On

Partial Public Class AS_OutputJunctionsUC
    ' Junction transient graph outputs (JctTransGraphOutputParams numbers) listed for each kind
    ' of junction.
    Private Enum JctOutParmEnum
        AC_V = 1
        AC_Q_a = 3
        PUMP_E_i = 5
        SP_Q0 = 6
        SP_H = 7
        ''' <summary>
        ''' SP_Q_tot shares 7 with SP_H, so turning 7 back into a name may give either member.
        ''' </summary>
        SP_Q_tot = 7
        SP_Q1 = 8
        SP_Q2 = 9
        ''' <summary>
        ''' SP_Flow_Rsdl shares 9 with SP_Q2.
        ''' </summary>
        SP_Flow_Rsdl = 9
        SG_Q_i = 10
        SG_Q_o = 11
        SP_Q3 = 12
        SP_Q4 = 13
        SG_H = 14
        XXSG_X_air = 15
        q_out = 16
        q_in = 17
        h_x_branch = 20
        LJ_q = 21
        Rs_v = 24
        PCV_q = 25
        Q_o = 32
        Q_l = 33
        Rs_e = 48
        res_Q_i = 53
        res_Q_o = 54
        res_H_l = 57
        ''' <summary>
        ''' tank_H shares 57 with res_H_l.
        ''' </summary>
        tank_H = 57
        VS_Q = 67
        IcB_H_a = 69
        IcB_H_b = 70
        AC_A = 95
        SS_X_air = 97
        AC_V_max = 98
        AC_V_min = 99
    End Enum
End Class
