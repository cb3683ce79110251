''' <summary>
''' Usage analytics for the form's jobs, after Google's Universal Analytics Measurement Protocol (v1).
''' Hits go to the collection address of the strUACollectURL setting.
''' </summary>
Public Module UA
    'Identifies this run of the program in each hit it posts
    Friend ReadOnly strClientID As String = Guid.NewGuid().ToString()

    'Analytics is on while a collection address is set
    Public ReadOnly Property GAnalyticsCheck As Boolean
        Get
            Return My.Settings.strUACollectURL <> ""
        End Get
    End Property

    'Posts the start hit of the job strName and returns its measurement for postAppKill
    Public Function registerUA(strName As String) As cUAMeasure
        Dim newUA As New cUAMeasure
        newUA.strAction = strName
        newUA.postHit("start")
        Return newUA
    End Function
End Module
