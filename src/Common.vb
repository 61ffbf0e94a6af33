Public Module Common

    Private ReadOnly moLogLock As New Object

    ''' <summary>
    ''' Appends the message, stamped with date and time, to the log file in the temp folder.
    ''' </summary>
    Public Sub LogEvent(sMessage As String)
        SyncLock moLogLock
            File.AppendAllText(Path.Combine(Path.GetTempPath(), "LandeDexSuitev3RemovalTool.log"),
                               DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & sMessage & vbCrLf)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Deletes the named folder, with all it holds, under each Program Files folder.
    ''' </summary>
    Public Sub DeleteProgramFilesLandeDexFolder(sFolderName As String)
        Try
            For Each sVariable As String In {"ProgramFiles", "ProgramFiles(x86)"}
                Dim sProgramFiles As String = Environment.GetEnvironmentVariable(sVariable)
                If String.IsNullOrEmpty(sProgramFiles) Then Continue For

                Dim sFolder As String = Path.Combine(sProgramFiles, sFolderName)
                If Directory.Exists(sFolder) Then
                    Directory.Delete(sFolder, True)
                    Call LogEvent("DeleteProgramFilesLandeDexFolder() -- Removed " & sFolder)
                Else
                    Call LogEvent("DeleteProgramFilesLandeDexFolder() -- Not found " & sFolder)
                End If
            Next
        Catch ex As Exception
            Call LogEvent("DeleteProgramFilesLandeDexFolder() -- Error: " & ex.Message)
        End Try
    End Sub

End Module
