''' <summary>
''' Model list of the definition folder. GetSaNames fills SaNameArray and SaDefineArray, which
''' ClassControlSA.SaName searches.
''' </summary>
Public Module SaContUtil
    Public SaNameArray As String()
    Public SaDefineArray As ClassSaDefine()

    Public ReadOnly Property AssemblyVersion As Version
        Get
            Return GetType(SaContUtil).Assembly.GetName().Version
        End Get
    End Property

    ''' <summary>
    ''' Reads every file of the folder (text ".sat" or binary form) and returns the model names.
    ''' Files without a model name are skipped; a missing folder gives no models.
    ''' </summary>
    Public Function GetSaNames(directoryPath As String) As String()
        Dim defs As New List(Of ClassSaDefine)
        If IO.Directory.Exists(directoryPath) Then
            Dim files() As String = IO.Directory.GetFiles(directoryPath)
            Array.Sort(files)
            For Each f As String In files
                Dim sd As New ClassSaDefine(f)
                If Not String.IsNullOrEmpty(sd.Name) Then defs.Add(sd)
            Next
        End If
        SaDefineArray = defs.ToArray()
        SaNameArray = Array.ConvertAll(SaDefineArray, Function(sd) sd.Name)
        Return SaNameArray
    End Function
End Module
