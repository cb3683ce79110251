''' <summary>
''' The measurement of one use of a job. registerUA posts its start hit and postAppKill its end
''' hit, each a Measurement Protocol v1 event whose action is the job's name.
''' </summary>
Public Class cUAMeasure
    'The job's name; only registerUA sets it, so a bare New cUAMeasure posts nothing
    Friend strAction As String

    Public Sub postAppKill()
        If strAction <> "" Then
            postHit("end")
        End If
    End Sub

    Public Sub tearDown()
        strAction = Nothing
    End Sub

    Friend Sub postHit(strSessionControl As String)
        Try
            Dim bytBody() As Byte = Text.Encoding.UTF8.GetBytes("v=1&tid=" & Uri.EscapeDataString(My.Settings.strUATrackingID) &
                "&cid=" & strClientID & "&t=event&ea=" & Uri.EscapeDataString(strAction) & "&sc=" & strSessionControl)
            Dim request As Net.HttpWebRequest = Net.WebRequest.Create(My.Settings.strUACollectURL)
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            request.Timeout = 1000
            Using stream As IO.Stream = request.GetRequestStream()
                stream.Write(bytBody, 0, bytBody.Length)
            End Using
            request.GetResponse().Close()
        Catch ex As Exception
            'Analytics that fail, or a collector that can't be reached, must not stop the job
        End Try
    End Sub
End Class
