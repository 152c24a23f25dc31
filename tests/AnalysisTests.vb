Imports System.Text.RegularExpressions

''' <summary>
''' The analysis of truss2.da: node 3 at (4,0,3) held by a 5 m diagonal to node 1 and a 3 m vertical to
''' node 2, EA = 2e8, fx = 1000 at node 3. By hand: N1 = 1000/0.8 = 1250, N2 = -0.6*N1 = -750,
''' w3 = N2*3/EA = -1.125e-5, u3 = (5*N1*5/EA - 3*w3)/4 = 4.75e-5.
''' </summary>
Public Class AnalysisTests
    Const Displacements = " 節点            u             v             w"
    Const Forces = " 要素番号      伸    び     軸   力      応    力"
    Const Loads = "節点番号     x荷重"

    <Fact>
    Sub AnalysisMatchesHandSolution()
        Using f = StartForm()
            Load(f, "truss2.da")
            Assert.Empty(Analyse(f))
            Assert.Equal({"3", "4.7500e-05", "0.0000e+00", "-1.1250e-05"}, ReportRow(Displacements, 3))
            Assert.Equal({"1", "3.1250e-05", "1.2500e+03", "1.2500e+06"}, ReportRow(Forces, 1))
            Assert.Equal({"2", "-1.1250e-05", "-7.5000e+02", "-7.5000e+05"}, ReportRow(Forces, 2))
            Dim status = Regex.Match(f.ToolStripStatusLabel1.Text, "最大変位 = (\S+) \( 節点番号 3 \).*最大応力 = (\S+) \( 要素番号 1 \)")
            Assert.Equal(Math.Sqrt(4.75 ^ 2 + 1.125 ^ 2) * 0.00001, CDbl(status.Groups(1).Value), 9)
            Assert.Equal(1250000.0, CDbl(status.Groups(2).Value), 0)
            Assert.True(Inked(f.PictureBox2.Image) > 500)
            Assert.True(f.編集EToolStripMenuItem.Enabled And f.ToolStripButton7.Enabled)
            Assert.False(f.解析AToolStripMenuItem.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' Rho with g = 980: W = 7860*0.001*L*980 gives node 3 -(38514 + 23108.4)/2 = -30811.2 in z, so
    ''' N2 = -750 - 30811.2 while N1 stays 1250.
    ''' </summary>
    <Fact>
    Sub SelfWeightLoadsHalfOfEachMemberOnItsEnds()
        Using f = StartForm()
            Load(f, "truss2.da")
            f.CheckBox1.Checked = True
            f.ComboBox1.SelectedIndex = 1
            Analyse(f)
            Assert.Equal("1.2500e+03", ReportRow(Forces, 1)(2))
            Assert.Equal("-3.1561e+04", ReportRow(Forces, 2)(2))
        End Using
    End Sub

    ''' <summary>
    ''' bar3.da: two equal bars in line, node 1 fixed, node 3 pulled to ux = 2e-5 as a prescribed
    ''' support displacement. Node 2 takes half of it and both bars carry EA/L*1e-5 = 1000, so the
    ''' stress classes have no width; a redraw shows both bars in the top class.
    ''' </summary>
    <Fact>
    Sub PrescribedDisplacementWithEqualStresses()
        Using f = StartForm()
            Load(f, "bar3.da")
            Assert.Equal({"Stress Difference delta sigma =0 !!"}, Analyse(f))
            Assert.Equal("1.0000e-05", ReportRow(Displacements, 2)(1))
            Assert.Equal("1.0000e+03", ReportRow(Forces, 1)(2))
            Assert.Equal("1.0000e+03", ReportRow(Forces, 2)(2))
            f.節点番号表示NToolStripMenuItem.PerformClick()
            Assert.NotEmpty(Pixels(f.PictureBox1.Image, Color.FromArgb(255, 51, 0)))
        End Using
    End Sub

    ''' <summary>A second model read into the same window: truss2.da loads node 3, tripod.da only node 4.</summary>
    <Fact>
    Sub LoadTableListsOnlyTheModelReadLast()
        Using f = StartForm()
            Load(f, "truss2.da")
            Load(f, "tripod.da")
            Analyse(f)
            Assert.Equal({"4", "0.0000e+0", "0.0000e+0", "-1.0000e+3"}, ReportRow(Loads, 1))
            Assert.Empty(ReportRow(Loads, 2))
        End Using
    End Sub
End Class
