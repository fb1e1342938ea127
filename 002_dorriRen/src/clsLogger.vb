''' <summary>
''' Appends one timestamped line to dorriRen.log in the program's folder. It is called from Catch
''' blocks, so it never throws: a line that cannot be written is dropped.
''' </summary>
Public Class clsLogger

    Public Shared Sub LogInfo(ByVal ParamArray parts() As String)
        Try
            IO.File.AppendAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dorriRen.log"), _
                                  Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & String.Concat(parts) & Environment.NewLine)
        Catch ex As Exception
            'Just skip this error
        End Try
    End Sub

End Class
