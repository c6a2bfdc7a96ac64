''' <summary>
''' Stand-in for the Visual Basic run-time's ChDrive, which throws under Mono for any drive. Calls
''' from this program resolve here first: where paths have drive letters it hands on to the run-time,
''' elsewhere there is no drive to change to, so ChDir alone sets the folder.
''' </summary>
Public Module FileSystemStandIn
    Public Sub ChDrive(ByVal Drive As String)
        If IO.Path.VolumeSeparatorChar = ":"c Then Microsoft.VisualBasic.FileSystem.ChDrive(Drive)
    End Sub
End Module
