''' <summary>
''' Holds program-wide shared state as public module fields: counters, an integer accuracy value, a
''' file name and size, and byte arrays.
''' </summary>
Module SigRecModule
    Public LastSignerNumber As Long
    Public RecordCount As Long
    Public MyAccuracy As Integer
    Public LastSigNumber As Long
    Public SigNumber As Long
    Public FileNameInUse As String
    Public FileSizer As Integer
    ''' <summary>
    ''' These arrays are declared without bounds, so each stays Nothing until it is assigned or
    ''' sized with ReDim.
    ''' </summary>
    Public MSignatureArray() As Byte
    Public SSignatureArray() As Byte
    Public MBArray() As Byte
End Module
