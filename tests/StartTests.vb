''' <summary>Start, reading a model, and the version window.</summary>
Public Class StartTests

    <Fact>
    Sub StartShowsMainWindowWithAnalysisDisabled()
        Using f = StartForm()
            ' The four top-level menu captions are compared in order, with their mnemonic
            ' ampersands.
            Assert.Equal({"ファイル(&F)", "解析(&A)", "表示(&E)", "Version(&V)"}, f.MenuStrip1.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray())
            Assert.Equal(5, f.ToolStrip1.Items.Count)
            Assert.False(f.解析AToolStripMenuItem.Enabled)
            Assert.False(f.編集EToolStripMenuItem.Enabled)
            ' Or evaluates every operand, so the assertion fails if any one of the four buttons is
            ' enabled before a model is read.
            Assert.False(f.ToolStripButton3.Enabled Or f.ToolStripButton4.Enabled Or f.ToolStripButton6.Enabled Or f.ToolStripButton7.Enabled)
            Assert.Equal("9.8", f.ComboBox1.Text)
            Assert.Equal("7860", f.TextBox1.Text)
        End Using
    End Sub

    <Fact>
    Sub ReadingModelDrawsItAndEnablesAnalysis()
        Using f = StartForm()
            Assert.Empty(Load(f, "tripod.da"))
            Assert.Equal("データファイル(*.da)|*.da*", f.OpenFileDialog1.Filter)
            Assert.True(f.解析AToolStripMenuItem.Enabled)
            Assert.True(f.ToolStripButton3.Enabled)
            ' Inked counts opaque non-white pixels, so more than 500 shows the model was drawn.
            Assert.True(Inked(f.PictureBox1.Image) > 500)
        End Using
    End Sub

    ''' <summary>
    ''' A chain of 340 nodes along x, node 340 pulled: more than mxnd/3 nodes, and a load on a node
    ''' whose x DOF is above 1000.
    ''' </summary>
    <Fact>
    Sub ReadingModelWithMoreThan333Nodes()
        ' The header's counts match the lines added below: 340 node lines, 339 member lines, 340
        ' support lines and one load line.
        Dim lines As New List(Of String) From {"340 339 340 1"}
        For i = 1 To 340
            ' Node i stands at x = i - 1, so the chain runs from 0 to 339 on the x axis.
            lines.Add(i & " " & (i - 1) & " 0 0")
        Next
        For i = 1 To 339
            lines.Add(i & " " & i & " " & (i + 1) & " 2.0e11 0.001")
        Next
        For i = 1 To 340
            lines.Add(i & If(i = 1, " 1 0", " 0 0") & " 1 0 1 0")
        Next
        ' The single load line puts 1000 on node 340; the last line is the model's title.
        lines.AddRange({"340 1000 0 0", "Chain"})
        ' Written into DataDir, which Load makes the current directory and the open dialog's
        ' folder.
        File.WriteAllLines(Path.Combine(DataDir, "chain.da"), lines)
        Using f = StartForm()
            Assert.Empty(Load(f, "chain.da"))
            Assert.True(f.解析AToolStripMenuItem.Enabled)
            Assert.True(Inked(f.PictureBox1.Image) > 500)
        End Using
    End Sub

    <Fact>
    Sub NodeOutOfOrderShowsNodeDataError()
        Using f = StartForm()
            Dim shown = Load(f, "badnode.da")
            Assert.Equal("節点データエラー  節点No= 3", shown(0))
        End Using
    End Sub

    <Fact>
    Sub VersionOpensVersionWindow()
        Using f = StartForm()
            f.Version表示ToolStripMenuItem.PerformClick()
            ' The version window stays open without blocking, and Single fails if no Form2 or more
            ' than one is open.
            Dim v = Application.OpenForms.Cast(Of Form)().Single(Function(w) TypeOf w Is tr3d.Form2)
            Assert.Contains("Ver.1.01 (2008/05)", v.Controls("Label1").Text)
            v.Close()
        End Using
    End Sub
End Class
