Public Class StartTests

    <Fact>
    Public Sub TheMainWindowOpensWithTheDefaultBiblesBooksAndFirstChapter()
        Dim cp As CopyPassage = MainWindow()
        OnUi(Sub()
                 Assert.Equal("* King James Version *", cp.BibleVersion.Text)
                 Assert.Equal("Genesis", cp.BibleTree.Nodes(1).Text)
                 Assert.Equal(50, cp.BibleTree.Nodes(1).Nodes.Count)
                 Assert.StartsWith("Genesis 1:1 In the beginning God created the heaven and the earth.", cp.BibleText.Text)
                 Assert.Contains("Genesis 1:31", cp.BibleText.Text)
             End Sub)
    End Sub

End Class
