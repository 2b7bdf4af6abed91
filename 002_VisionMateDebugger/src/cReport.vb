' Appends lines to a timestamped text report in the application's startup folder and can copy that
' report to the desktop. Each WriteToFile call opens, writes, flushes and closes the file, so no
' handle stays open between calls.
Imports System.IO
Public Class cReport
    Private oWriter As StreamWriter
    ''' <summary>
    ''' The path is fixed when the instance is created, with day-month-year and hour-minute-second
    ''' in the name.
    ''' </summary>
    Private sFilePath As String = Application.StartupPath + "\" + Now.ToString("ddMMyyyy HHmmss") + ".txt"

    Public Function CopyToDesktop() As String

        Dim sfilename() As String = sFilePath.Split("\")
        Dim sreturn As String
        sreturn = sfilename(sfilename.Length - 1)
        sreturn = "Brimerel Debug " + sreturn
        ' This call is not wrapped in Try, so it throws if nothing has been written yet or the
        ' desktop copy already exists.
        IO.File.Copy(sFilePath, Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\" + sreturn)
        Return sreturn

    End Function
    Public Function WriteToFile(ByVal sMessage As String, ByVal sResult As String) As Boolean
        Try
            oWriter = New StreamWriter(sFilePath, True)

            ' A Nothing message writes a blank line, a message alone writes a plain line, and a
            ' message with a result writes a tab-indented "message : result".
            If sMessage Is Nothing Then
                oWriter.WriteLine()
            Else
                If sResult Is Nothing Then
                    oWriter.WriteLine(sMessage)
                Else
                    oWriter.WriteLine(Chr(9) + sMessage + " : " + sResult)
                End If
            End If
            oWriter.Flush()
            oWriter.Close()
            oWriter = Nothing
            System.GC.Collect()
            Return True
        Catch ex As Exception
            If Not oWriter Is Nothing Then oWriter.Close()
            Return False
        End Try
    End Function

End Class
