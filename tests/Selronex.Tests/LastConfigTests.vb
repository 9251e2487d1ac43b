Imports Selronex.Obvato.Config.CommConf

Public Class LastConfigTests

    ''' <summary>
    ''' The XML file that Last saves to and loads from; the loop below deletes it or overwrites it
    ''' directly to drive the fallback cases.
    ''' </summary>
    Private Shared ReadOnly Property FilePath As String
        Get
            Return Global.Selronex.Obvato.Config.CommConf.Defined.PathTarget_Last
        End Get
    End Property

    <Fact>
    Public Sub SavedValuesAreReadBackAndBrokenFileFallsBackToDefaults()
        Dim saved As New Last
        saved.ComName = "/dev/ttyUSB3"
        saved.FormLeft = 120
        saved.FormTop = 45
        saved.SaveToXmlFile(saved)

        Dim config As New Last
        ' Initialize is handed the same instance and fills it from the file that SaveToXmlFile
        ' just wrote.
        config.Initialize(config)
        Assert.Equal("/dev/ttyUSB3", config.ComName)
        Assert.Equal(120, config.FormLeft)
        Assert.Equal(45, config.FormTop)

        ' Nothing stands for a missing file and the second string for a cut-off XML document. Both
        ' must give ComName COM1 and a zero position, through Initialize and through
        ' LoadFromXmlFile alike.
        For Each content As String In New String() {Nothing, "<Last><ComName>"}
            If content Is Nothing Then
                File.Delete(FilePath)
            Else
                File.WriteAllText(FilePath, content)
            End If
            config = New Last
            config.Initialize(config)
            Assert.Equal("COM1", config.ComName)
            Assert.Equal(0, config.FormLeft)
            Assert.Equal(0, config.FormTop)
            Assert.Equal("COM1", New Last().LoadFromXmlFile().ComName)
        Next
    End Sub

End Class
