''' <summary>
''' Holds the single project shared program-wide; the grids read their header texts from it.
''' </summary>
Module GlobalOpC
    Public CurrentProject As Project
End Module
