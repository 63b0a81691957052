Imports System.Drawing

Namespace CompareTools
''' <summary>
''' Root of one exported result set. The Models dictionary uses the default case-sensitive comparer,
''' so keys must already be lower-cased and use one separator style, or the same model can appear
''' under two keys.
''' </summary>
Public Class Compare_Export
    ''' <summary>Version of the root data model. This should not be changed unless the change is backward incompatible.</summary>
    Public ReadOnly Property DataModelVersion As New System.Version(1, 0, 0, 0)

    ''' <summary>Directory in which the original results were found, possibly with forward slashes.</summary>
    Public Property OriginalResultDirectory As String

    ''' <summary>Name of the application, i.e. "Impulse".</summary>
    Public Property Application As String

    ''' <summary>Version of the original results, i.e. "1.2.3.4" for Impulse v1.2.3.4.</summary>
    Public Property Version As System.Version

    ''' <summary>Time that the simulation tool was run to export the original results. In local timezone, ISO 8601 (no milliseconds) when serialized as string.</summary>
    Public Property DateTime As DateTime

    ''' <summary>List of error messages encountered while attempting to load standard Impulse binary or text output into EGIS files.</summary>
    Public Property BatchErrors As New List(Of String)

    ''' <summary>Export model, from which a root data object JSON file will be generated. Model key is the normalized model file path, i.e. lower case with normalized directory separator.</summary>
    Public Property Models As New Dictionary(Of String, Model)

    ''' <summary>Name of the directory that will be written to disk, which will be compared to another directory by the POF processing algorithm.</summary>
    Public ReadOnly Property BatchResultsName As String
        Get
            ' Dots replace colons in the time because colons are not allowed in Windows folder
            ' names. The time is only accurate to the second, so two runs of the same application
            ' and version in the same second get the same folder name. A Nothing Application or
            ' Version is written as empty text inside its bracket, and a DateTime that was never
            ' set is written as 0001-01-01T00.00.00.
            Return $"[APP {Application}][VERSION {Version}][TIMEOFRUN {DateTime:yyyy-MM-ddTHH.mm.ss}]"
        End Get
    End Property

    ''' <summary>
    ''' Holds everything exported for one model file. The collections start empty rather than
    ''' Nothing.
    ''' </summary>
    Public Class Model
        ''' <summary>File name of the model, without an extension, e.g. "Model_Name".</summary>
        Public Property FileName As String

        ''' <summary>Original path of the model, relative to the OriginalResultsDirectory, including the model file name with ".imp" extension, e.g. "Model_Name.imp" or "Subdirectory/Model_Name.imp".</summary>
        Public Property OriginalFilePath As String

        ''' <summary>Table of contents of complete set of simulator output information to be written to disk (information not present here goes to the text file only). Key is the .egb file path relative to the model file path, with forward slashes.</summary>
        Public Property Graphs As New Dictionary(Of String, Graph)

        ''' <summary>Dictionary of grid names (key) and cell data strings (value) from all grids in the model.</summary>
        Public Property Grids As New Dictionary(Of String, Grid)

        ''' <summary>List of item names for each list in the FDB file. Key is the generalized name of the list (item name will be used instead).</summary>
        Public Property Lists As New Dictionary(Of String, List(Of String))

        ''' <summary>Export log for this model, to be displayed by the POF GUI.</summary>
        Public Property ExportLog As New List(Of String)

        ''' <summary>
        ''' A graph and its traces. Traces are keyed by file name, so two traces with the same name
        ''' cannot both be kept: Add throws on the second, and the indexer replaces the first.
        ''' </summary>
        Public Class Graph
            ''' <summary>Graph name (as shown in the graph list in the simulator GUI), as from the graph list provided by the simulator.</summary>
            Public Property GraphListItemName As String

            ''' <summary>Location of this trace in the list of traces provided by the simulator.</summary>
            Public Property GraphListItemNumber As Integer

            ''' <summary>List of traces of this graph. The key is the CSV file name of the .txt file for this trace.</summary>
            Public Property Traces As New Dictionary(Of String, TraceInfo)

            ''' <summary>
            ''' The minimums start at +Infinity and the maximums at -Infinity, so the first compared
            ''' value replaces each of them. If no value is ever applied, a minimum stays greater
            ''' than its maximum.
            ''' </summary>
            Public Class TraceInfo
                ''' <summary>Location of trace in the GraphSeries collection of the ILEDGraph object from the simulator.</summary>
                Public Property GraphSeriesNumber As Integer

                ''' <summary>Legend name of trace.</summary>
                Public Property LegendName As String

                ''' <summary>X axis title as it is shown in the graph in the simulator GUI.</summary>
                Public Property XAxisTitle As String

                ''' <summary>Canonical X axis parameter name.</summary>
                Public Property XAxisParameter As String

                ''' <summary>X axis unit as provided by the simulator</summary>
                Public Property XAxisUnit As String

                ''' <summary>Y axis title as it is shown in the graph in the simulator GUI.</summary>
                Public Property YAxisTitle As String

                ''' <summary>Canonical Y axis parameter name, if available.</summary>
                Public Property YAxisParameter As String

                ''' <summary>Y axis unit as provided by the simulator</summary>
                Public Property YAxisUnit As String

                ''' <summary>Y minimum value at which to start the Y axis.</summary>
                Public Property YMin As Single = Single.PositiveInfinity

                ''' <summary>Y maximum value at which to start the Y axis.</summary>
                Public Property YMax As Single = Single.NegativeInfinity

                ''' <summary>Y range = Y maximum - Y minimum</summary>
                Public Property YRange As Single

                ''' <summary>X minimum value at which to start the X axis.</summary>
                Public Property XMin As Single = Single.PositiveInfinity

                ''' <summary>X maximum value at which to start the X axis.</summary>
                Public Property XMax As Single = Single.NegativeInfinity

                ''' <summary>X range = X maximum - X minimum</summary>
                Public Property XRange As Single

                ''' <summary>Full path to trace data PLS file, if it exists, otherwise a blank string.</summary>
                Public Property DataFile As String
            End Class

            ''' <summary>
            ''' Points are stored as Single pairs. Data is Nothing until it is assigned.
            ''' </summary>
            Public Class TraceData
                ''' <summary>Array of data values, with X and Y as Single.</summary>
                Public Property Data As PointF()
            End Class
        End Class

        ''' <summary>
        ''' Rows are separate lists, so nothing forces every row to have the same number of columns.
        ''' </summary>
        Public Class Grid
            ''' <summary>Grid name as shown in the simulator GUI.</summary>
            Public Property Name As String

            ''' <summary>Raw data strings from the cells of this grid. First index corresponds to the row, while the second index corresponds to the column. Note that the indexes are 0-based, whereas the cell location names generated by the simulator are 1-based.</summary>
            Public Property RawCellDataStrings As New List(Of List(Of String))
        End Class
    End Class
End Class
End Namespace
