Imports IxviTix

''' <summary>
''' The main window as its designer code (InitializeComponent and its parts 2 to 7) makes it.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub MainWindowIsMadeWithItsTabsAndImages()
        Using f As New Form1
            Assert.NotNull(f.UltraTabControl1.Tabs("Project"))
            Assert.NotNull(f.UltraTabControl3.Tabs("TabData"))
            Assert.True(f.ImageList1.Images.ContainsKey("LightG.png"))
        End Using
    End Sub

End Class
