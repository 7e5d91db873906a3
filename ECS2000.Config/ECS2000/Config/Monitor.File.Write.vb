Imports System.IO

Namespace ECS2000.Config
''' <summary>
''' The file monitor that CLS_Registry logs its registry failures to: one log file per client and
''' day in WorkPath (ClientName_yyyyMMdd.log). Nested in CLS_Registry, so that it does not hide
''' Se.Monitor from the programs that import ECS2000.Config.
''' </summary>
Partial Public Class CLS_Registry
Private NotInheritable Class Monitor
    Friend NotInheritable Class File
        Friend Class Write
            Enum MonDebugLevel
                DBG_NONE = 0
                DBG_ALL = 1
            End Enum

            Public WorkPath As String = ""
            Public ClientName As String = "Monitor"
            Public DebugLevel As MonDebugLevel = MonDebugLevel.DBG_ALL

            ''' <summary>
            ''' Deletes this client's log files last written before dtBefore.
            ''' </summary>
            Public Sub ClearFiles(ByVal dtBefore As Date)
                Try
                    For Each sFile As String In Directory.GetFiles(WorkPath, ClientName & "_*.log")
                        If IO.File.GetLastWriteTime(sFile) < dtBefore Then IO.File.Delete(sFile)
                    Next
                Catch ex As Exception
                    Debug.WriteLine(ClientName & ": " & ex.Message)
                End Try
            End Sub

            Public Sub WriteException(ByVal sModule As String, ByVal sProcedure As String, ByVal sInfo1 As String, _
                                      ByVal sInfo2 As String, ByVal ex As Exception)
                If DebugLevel = MonDebugLevel.DBG_NONE Then Exit Sub
                Dim sLine As String = Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & sModule & "." & sProcedure & vbTab & _
                                      sInfo1 & vbTab & sInfo2 & vbTab & If(ex Is Nothing, "", ex.ToString)
                Debug.WriteLine(sLine)
                Try
                    IO.File.AppendAllText(Path.Combine(WorkPath, ClientName & "_" & Now.ToString("yyyyMMdd") & ".log"), _
                                          sLine & Environment.NewLine)
                Catch exWrite As Exception
                    Debug.WriteLine(ClientName & ": " & exWrite.Message)
                End Try
            End Sub
        End Class
    End Class
End Class
End Class
End Namespace
