Imports System.Math
Partial Module Chempak
    'The following are for storage of Liquid property correlations as read from disk in SI Units; interpoation will be from 
    'these values only.

    ''' <summary>
    ''' Each property file holds one fixed-size block of records per component, so component IR (1
    ''' or more) starts right after record 6*(IR-1) or 11*(IR-1). File names have no folder, so they
    ''' are looked up in the current directory.
    ''' </summary>
    Private Sub PropRead2()
        'This sub read in the Non-Specific Property Files and stores the data in the program arrays.
        Dim i, lrec As Short
        Dim FileNum As Integer
        ' One file number serves every file because each file is closed before the next is opened.
        FileNum = FreeFile()
        ' Record length 2 matches the Short fields JLST and JST; the later files use 4 to match
        ' the Single scratch variable A.
        FileOpen(FileNum, "CP0.DTR", OpenMode.Random, , , 2)   'open file to give min and max temp
        lrec = 6 * (IR - 1)  'there are 6 records of data per component in this file
        FileGet(FileNum, JLST, lrec + 4) 'add 4 to get lower
        FileGet(FileNum, JST, lrec + 5) 'and 5 to get upper pres limit int n
        FileClose(FileNum)

        FileOpen(FileNum, "CP1.DTR", OpenMode.Random, , , 4)
        lrec = 13 * (IR - 1)     'there are 13 records of data per component in this file
        FileGet(FileNum, A, lrec + 2)
        TLO = A 'add 2 to get lowest temp, 3 to get highest temp and 6 to get critical temp.
        FileGet(FileNum, A, lrec + 3)
        THI = A
        FileGet(FileNum, A, lrec + 6)
        TC = A
        FileClose(FileNum)

        FileOpen(FileNum, "CP2.DTR", OpenMode.Random, , , 4)
        lrec = 11 * (IR - 1)      'There are Eleven records of data per component in this file
        ' Arrays are filled from index 1 to 11, so they must already be sized to at least 12
        ' elements; index 0 is never written.
        For i = 1 To 11    'there are 11 4 Byte reals in each component block
            FileGet(FileNum, A, lrec + i) 'these files are all real data
            LRHS(i) = A
        Next i
        FileClose(FileNum)

        FileOpen(FileNum, "CP3.DTR", OpenMode.Random, , , 4)
        lrec = 11 * (IR - 1)      'There are Eleven records of data per component in this file
        For i = 1 To 11
            FileGet(FileNum, A, lrec + i) 'these files are all real data
            LCPS(i) = A
        Next i
        FileClose(FileNum)

        FileOpen(FileNum, "CP5.DTR", OpenMode.Random, , , 4)
        lrec = 11 * (IR - 1)      'There are Eleven records of data per component in this file
        For i = 1 To 11
            FileGet(FileNum, A, lrec + i) 'these files are all real data
            LMUS(i) = A
        Next i
        FileClose(FileNum)


        FileOpen(FileNum, "CP4.DTR", OpenMode.Random, , , 4)
        lrec = 11 * (IR - 1)      'There are Eleven records of data per component in this file
        For i = 1 To 11
            FileGet(FileNum, A, lrec + i) 'these files are all real data
            LKS(i) = A
        Next i
        FileClose(FileNum)
        FileOpen(FileNum, "CP9.DTR", OpenMode.Random, , , 4)
        lrec = 11 * (IR - 1)   'There are Eleven records of data per component in this file
        For i = 1 To 11
            FileGet(FileNum, A, lrec + i) 'these files are all real data
            LHS(i) = A
        Next i
        ' The stored first value is overwritten, so enthalpy is always zero at the first table
        ' point; entropy gets the same treatment below.
        LHS(1) = 0
        FileClose(FileNum)

        FileOpen(FileNum, "CP10.DTR", OpenMode.Random, , , 4)
        lrec = 11 * (IR - 1)    'There are Eleven records of data per component in this file
        For i = 1 To 11
            FileGet(FileNum, A, lrec + i) 'these files are all real data
            LSS(i) = A
        Next i
        LSS(1) = 0
        FileClose(FileNum)

        'give Universal and Critical values initial values
        R0 = 8314.39
        ' The 11 stored values give ten intervals across the range. For example, TLO=200 and
        ' THI=400 give DTREF=20.
        DTREF = (THI - TLO) / 10
        TMAX = THI
        TMIN = TLO
        TLMAX = THI
        ' PC and PVPS are cleared here, so PSatCalc returns zero until they are loaded elsewhere.
        PC = 0
        lrec = 11 * (IR - 1)
        For i = 1 To 11
            PVPS(i) = 0
        Next i

    End Sub

    Private Sub PSatCalc()
        'This procedure calculates the vapor pressure using the reduced vapor pressure equation.
        'CALCULATES VAPOR PRESSURE
        'FOR T INPUT IS BETWEEN TLN AND THI, EQUATION 5.23, DATA BOOK
        TLiqGrid()
        ' TLiqGrid runs first so that IG1..IG4 (each within 1..11) and the weights G1..G4 match
        ' the current temperature.
        LPS = PVPS(IG1) * G1 + PVPS(IG2) * G2 + PVPS(IG3) * G3 + PVPS(IG4) * G4
        ' LPS is ln(P/PC), so Exp(LPS) gives the reduced pressure and multiplying by PC gives
        ' absolute pressure. For example, LPS=ln(0.5) gives PSat=0.5*PC.
        PSat = (PC * Exp(LPS))      'Reduced vapor pressure.
    End Sub

    Private Sub Revisions()
        'This Sub tells the programmer at a glance what work has been done on it. Any revisions or more recent correlation can
        'be changed typed into the variable below.
        '
        '    READS SATURATION VALUES FROM DATABANK
        '=========================================================================
        '
        'VARIABLE I.D.........MODES....FILE=XX.DTR........FORMAT......DESCRIPTION
        'TLN..................Write...................Real        Triple point temp
        'THI..................Write...................Real       	   Highest temperature avail	
        'TC...................Write...................Real	       Critical temp for comp.
        'PC...................Write...................Real	       Critical pressure for comp.
        'No common out
        'No other subs used
        'VARIABLE I.D.........MODES....FILE=CPXX.DTR......FORMAT......DESCRIPTION
        'PSat.................Write...................Real	       Saturation pressure
        'IR...................Read....................Integer       Component Number
        'LPS..................Write...................Real          Ln reduced vapor pressure
        'G1.....................Read....................Real          From Common VaporPressure for PSat calc
        'G2.....................Read....................Real         	
        'G3.....................Read....................Real         	
        'G4.....................Read....................Real          
        '
    End Sub
End Module
