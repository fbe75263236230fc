''' <summary>
''' Scanner front-end operations: setup, teardown, source selection, scanning with or without a UI,
''' and showing the result.
''' </summary>
Public Interface IScaner
    Sub Init()
    Sub Uninit()
    Sub SelectDataSourceUI()
    Sub SelectDataSourceByID()
    Sub ScanUI()
    Sub Scan()
    Sub ShowScanForm(ByVal userdata As Integer, ByVal data As System.IntPtr, ByVal DataSize As Integer)
End Interface
