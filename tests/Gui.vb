<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives Form1 as a user would: modal dialogs are answered from a timer that ticks inside their
''' message loop.
''' </summary>
Module Gui
    Public ReadOnly DataDir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")

    ''' <summary>Shows a new main window, as the program's start does.</summary>
    Function StartForm() As tr3d.Form1
        Dim f As New tr3d.Form1()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Runs press; every dialog that opens meanwhile is accepted. Returns the texts of the message
    ''' boxes that were shown.
    ''' </summary>
    Function Answering(ByVal press As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                    If Not f.Modal Then Continue For
                    Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    If text IsNot Nothing Then texts.Add(CStr(text.GetValue(f)))
                    If f.AcceptButton IsNot Nothing Then f.AcceptButton.PerformClick() Else f.Close()
                Next
            End Sub
        timer.Start()
        Try
            press()
        Finally
            timer.Stop()
        End Try
        Return texts
    End Function

    ''' <summary>Reads a model through ファイル > 読み込み(R) with the open dialog's name set to file.</summary>
    Function Load(ByVal form As tr3d.Form1, ByVal file As String) As List(Of String)
        Directory.SetCurrentDirectory(DataDir)
        form.OpenFileDialog1.FileName = Path.Combine(DataDir, file)
        Return Answering(Sub() form.読み込みRToolStripMenuItem.PerformClick())
    End Function

    ''' <summary>
    ''' Runs 解析 > 実行(E) with windir set as on Windows, so that output1 opens the report through
    ''' the WordPad stand-in placed in the data folder. Returns the message boxes' texts.
    ''' </summary>
    Function Analyse(ByVal form As tr3d.Form1) As List(Of String)
        Environment.SetEnvironmentVariable("windir", "C:\WINDOWS")
        Return Answering(Sub() form.実行EToolStripMenuItem.PerformClick())
    End Function

    ''' <summary>The fields of the line that stands offset lines below the report line header.</summary>
    Function ReportRow(ByVal header As String, ByVal offset As Integer) As String()
        Dim lines = File.ReadAllLines(Path.Combine(DataDir, "kekka"))
        Dim at = Array.FindIndex(lines, Function(l) l.Contains(header))
        Return lines(at + offset).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>Raises a mouse event of the picture box, as the pointer would.</summary>
    Sub Mouse(ByVal box As Control, ByVal name As String, ByVal x As Integer, ByVal y As Integer, Optional ByVal delta As Integer = 0)
        Dim raise = GetType(Control).GetMethod("On" & name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        raise.Invoke(box, {New MouseEventArgs(MouseButtons.Left, 1, x, y, delta)})
    End Sub

    ''' <summary>The pixels of the image that have exactly this colour, as x*10000+y.</summary>
    Function Pixels(ByVal image As Image, ByVal colour As Color) As HashSet(Of Integer)
        Dim bmp As New Bitmap(image)
        Pixels = New HashSet(Of Integer)
        For x = 0 To bmp.Width - 1
            For y = 0 To bmp.Height - 1
                If bmp.GetPixel(x, y).ToArgb() = colour.ToArgb() Then Pixels.Add(x * 10000 + y)
            Next
        Next
    End Function

    ''' <summary>The smallest rectangle that holds the pixels.</summary>
    Function Bounds(ByVal pixels As IEnumerable(Of Integer)) As Rectangle
        Dim xs = pixels.Select(Function(p) p \ 10000), ys = pixels.Select(Function(p) p Mod 10000)
        Return Rectangle.FromLTRB(xs.Min(), ys.Min(), xs.Max(), ys.Max())
    End Function

    ''' <summary>Counts the pixels of the image that are neither white nor transparent.</summary>
    Function Inked(ByVal image As Image) As Integer
        Dim bmp As New Bitmap(image)
        For x = 0 To bmp.Width - 1
            For y = 0 To bmp.Height - 1
                Dim c = bmp.GetPixel(x, y)
                If c.A <> 0 AndAlso c.ToArgb() <> Color.White.ToArgb() Then Inked += 1
            Next
        Next
        Return Inked
    End Function
End Module
