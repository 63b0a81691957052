Option Strict Off
Option Explicit On

Partial Module FileIO_Mod

    ''' <summary>
    ''' Whether the preferences file (INI_FileName) can be read for the defaults: Status is 0 when it
    ''' can, -1 (after telling the user) when it is missing.
    ''' </summary>
    Friend Sub CheckINIFile(ByRef Status As Integer)
        If Not String.IsNullOrEmpty(INI_FileName) AndAlso System.IO.File.Exists(INI_FileName) Then
            Status = 0
        Else
            Status = -1
            ShowMessage("The preferences file " & If(INI_FileName, "") & " cannot be found, so no defaults can be read.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub


    ' Options of the user's preferences file: show the pulsation filter option, the staggered grid.
    Friend ShowPFAFilterOption, ShowStaggeredGrid As Boolean
End Module
