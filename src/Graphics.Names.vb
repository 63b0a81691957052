' Names the Visual Report code gives to its images and to closed junctions.
Partial Module Graphics

    ' The Visual Report images (VRParamFilter index): input, steady output, transient output.
    Friend Enum VisualReportImage
        Input = 0
        Output = 1
        Transient = 2
    End Enum

    ' Junction special conditions that close the junction (SpecCondEnum).
    Friend Enum SpecialCond
        scCLOSED = SpecCondEnum.SPECIAL_CLOSED
        scControlClosed = SpecCondEnum.SPECIAL_CLOSED
        scInlineClosed = SpecCondEnum.SPECIAL_CLOSED
    End Enum

End Module
