Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Imports DevExpress.XtraEditors
Partial Module SolveMod

    Friend Function RenameOutFile(ByRef OldOutFileName As String, ByRef OldOutFileNameFullPath As String, Optional ByRef KillOldFile As Boolean = True) As String

        ' The output file needs to be renamed in one scenario above - for fluids that we
        ' are simulating for the first time, we solve the first case up here to ensure the
        ' CIA matches, but we already wrote out the .out file to disk.
        '
        ' KillOldFile allows the file to be copied without removing the old one.

        Dim NewOutFileName As String = Nothing
        Dim NewOutFileNameFullPath As String

        ' If the old file is missing, nothing is copied and Nothing is returned, so callers must
        ' handle a Nothing name.
        If (FileExists(OldOutFileNameFullPath)) Then
            NewOutFileName = GetAvailableTransientOutputFilename()
            NewOutFileNameFullPath = BuildFilePath(NewOutFileName, 7)
            Call FileCopy(OldOutFileNameFullPath, NewOutFileNameFullPath)
            If (KillOldFile) Then
                ' Kill runs only after FileCopy returns, so a failed copy raises an error before
                ' the old file is removed.
                Call Kill(OldOutFileNameFullPath)
            End If
        End If

        Return NewOutFileName

    End Function

    'The original Chempak initialization (or pipe stack initialization) was very slow because every time a fluid with multiple components was encountered the initialization would add an additional reference layer which at its worst condition became a linked-list of 
    'n references deep which Chempak then had to look through each reference.  The initialization was also wasteful in that it added every fluid and subcomponent in the system incase it might ever be used.  With all the fluid details needed to be obtaine
    'a prescan is made during initialization in order to add the only components it will need when running the simulation. If at a latter time another component is 
    'encountered (which is very rare since most users would be using the fluids in the Chempak library and not creating numerous other custom 
    'pipe stacks and fluids during their simulation) this is be handled exterior to this subroutine
    Friend Sub ChempakInitialize(ByRef FluidIndexStart As Integer, ByRef FluidIndexEnd As Integer, Optional ByVal StartupFormOverrideNameNumber As Tuple(Of String, Long) = Nothing)

        Dim k As Integer, j As Integer
        ' This local count shadows the module field, which is not updated until the scan ends. It
        ' restarts at zero on each call, so entries are rewritten from index 1. The duplicate
        ' search reads only 1 to this count, so names left from an earlier call are never matched.
        Dim NumberOfPureFluids As Integer = 0
        Dim AddPureFluid As Boolean
        Dim i As Integer 'Chempak component reference 1,2,3....
        Dim FluidStartIndex As Integer = FluidIndexStart
        Dim FluidEndIndex As Integer = FluidIndexEnd

        For k = FluidStartIndex To FluidEndIndex
            With SystemData.ProjectFluid(k)
                'Check if the fluid is a pipe stack
                '-------------------------------------------------------------------------------
                If .CPNumFluidsInMixture = 0 Then
                    'Yes Its a pure fluid
                    AddPureFluid = True
                    ' With Option Compare Text, names are matched without regard to case, so names
                    ' differing only in case are stored once.
                    For j = NumberOfPureFluids To 1 Step -1
                        If .FluidName = PureFluidNames(j) Then
                            'This fluid has already been added
                            AddPureFluid = False
                            Exit For
                        End If
                    Next
                    'Add the fluid
                    If AddPureFluid = True Then
                        NumberOfPureFluids = NumberOfPureFluids + 1
                        ' The arrays grow by one per new fluid and are used from index 1; slot 0
                        ' stays unused.
                        ReDim Preserve PureFluidNames(NumberOfPureFluids)
                        ReDim Preserve PureFluidIR(NumberOfPureFluids)
                        PureFluidNames(NumberOfPureFluids) = .FluidName
                        PureFluidIR(NumberOfPureFluids) = .CPFluid_IR
                        ' When an override is given, every newly added entry takes the override
                        ' name and number instead of the fluid's own.
                        If StartupFormOverrideNameNumber IsNot Nothing Then
                            PureFluidNames(NumberOfPureFluids) = StartupFormOverrideNameNumber.Item1
                            PureFluidIR(NumberOfPureFluids) = StartupFormOverrideNameNumber.Item2
                        End If
                    End If
                Else
                    ' This fluid is a pipe stack, search for and store the pure fluids that the pipe stack will need
                    '-------------------------------------------------------------------------------
                    For i = 1 To .CPNumFluidsInMixture
                        ' Components with a negative fraction or a non-positive Fluid_IR are
                        ' skipped; a zero fraction still counts.
                        If .CPMixture(i).MixtureFraction >= 0.0F And .CPMixture(i).Fluid_IR > 0 Then
                            'This mixture component is part of the mixture make current
                            AddPureFluid = True
                            For j = NumberOfPureFluids To 1 Step -1
                                If .CPMixture(i).Fluidname = PureFluidNames(j) Then
                                    'This fluid has already been added
                                    AddPureFluid = False
                                    Exit For
                                End If
                            Next
                            'Add the fluid
                            If AddPureFluid = True Then
                                NumberOfPureFluids = NumberOfPureFluids + 1
                                ReDim Preserve PureFluidNames(NumberOfPureFluids)
                                ReDim Preserve PureFluidIR(NumberOfPureFluids)
                                PureFluidNames(NumberOfPureFluids) = .CPMixture(i).Fluidname
                                PureFluidIR(NumberOfPureFluids) = .CPMixture(i).Fluid_IR
                                If StartupFormOverrideNameNumber IsNot Nothing Then
                                    PureFluidNames(NumberOfPureFluids) = StartupFormOverrideNameNumber.Item1
                                    PureFluidIR(NumberOfPureFluids) = StartupFormOverrideNameNumber.Item2
                                End If
                            End If
                        End If
                    Next i
                End If
            End With

        Next k

        'Setup Chempak with pure fluids
        Dim fluid As Integer
        ' The count is published only after the scan, so the module arrays and count agree when
        ' the library is set up.
        SolveMod.NumberOfPureFluids = NumberOfPureFluids
        ' Without Preserve this clears all earlier aliases; it is sized to the count and used from
        ' index 1.
        ReDim PureFluidNameAlias(SolveMod.NumberOfPureFluids)
        'Now use the fluid NAME to get the alias
        For fluid = 1 To SolveMod.NumberOfPureFluids
            PureFluidNameAlias(fluid) = GetFluidAlias(PureFluidNames(fluid))
        Next fluid

        'Initialize Chempak with only the fluids the system needs
        Call AFTSetupChempak(PathObj(ePath.ChempakLibrary).CurrentPath, PureFluidIR, SolveMod.NumberOfPureFluids)

    End Sub

    Friend Sub StartNewEvents_Fathom(ByRef JctIndex As Integer, NextIndex As Integer, ByRef CurrentTime As Single)

        Dim Val() As Double

    End Sub

End Module
