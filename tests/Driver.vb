<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts MainForm as the program does, in a work folder of its own that holds the listed parts
''' of src/ and a unit file (VXI11_UNIT) with the given settings, and answers its message boxes.
''' </summary>
Module Driver
    Private ReadOnly Source As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "src"))
    Public ReadOnly Factory() As String = {"M9099BootRelx0.bin", "M9065Rel08.bin", "Model_9055_Pages"}
    Public Const PageNames As String = "404.html:501.html:index.html:config.html:confirm.html:control.html:reboot.html:ICS-Logo.gif"

    Public Function Start(ByVal rendalor As String, ByVal parts() As String, ByVal ParamArray unit() As String) As MainForm
        Dim work As String = Path.Combine(Path.GetTempPath(), "m9055-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(work)
        For Each part As String In parts
            If File.Exists(Path.Combine(Source, part)) Then
                File.Copy(Path.Combine(Source, part), Path.Combine(work, part))
            Else
                Directory.CreateDirectory(Path.Combine(work, part))
                For Each f As String In Directory.GetFiles(Path.Combine(Source, part))
                    File.Copy(f, Path.Combine(work, part, Path.GetFileName(f)))
                Next
            End If
        Next
        File.WriteAllLines(Path.Combine(work, "unit.txt"), unit)
        Environment.SetEnvironmentVariable("VXI11_UNIT", Path.Combine(work, "unit.txt"))
        Directory.SetCurrentDirectory(work)
        Dim form As New MainForm()
        Answer(rendalor)
        form.Show()
        Return form
    End Function

    ''' <summary>The unit's settings as the stand-in keeps them.</summary>
    Public Function Unit() As Dictionary(Of String, String)
        Return File.ReadAllLines(Environment.GetEnvironmentVariable("VXI11_UNIT")).ToDictionary(Function(l) Split(l, "=", 2)(0), Function(l) Split(l, "=", 2)(1))
    End Function

    ''' <summary>
    ''' Presses the named buttons, in order, in the message boxes that open next. "Close" closes the
    ''' reboot progress window at once instead of waiting for it.
    ''' </summary>
    Public Sub Answer(ByVal ParamArray buttons() As String)
        Dim answers As New Queue(Of String)(buttons)
        Dim clicker As New Timer With {.Interval = 100}
        AddHandler clicker.Tick,
            Sub()
                If answers.Count = 0 Then
                    clicker.Stop()
                ElseIf answers.Peek() = "Close" Then
                    Dim progress As Form = Application.OpenForms.OfType(Of Progress_frm)().FirstOrDefault()
                    If progress IsNot Nothing AndAlso progress.Visible Then answers.Dequeue() : progress.Close()
                Else
                    Dim button As Button = Application.OpenForms.Cast(Of Form)().Where(Function(f) Not TypeOf f Is MainForm).
                        SelectMany(Function(f) f.Controls.OfType(Of Button)()).FirstOrDefault(Function(b) b.Text.Replace("&", "") = answers.Peek())
                    If button IsNot Nothing Then answers.Dequeue() : button.PerformClick()
                End If
            End Sub
        clicker.Start()
    End Sub

    ''' <summary>The unit drops off the LAN, closing every link, right after the named call.</summary>
    Public Sub DropLinksAfter(ByVal name As String)
        Console.SetOut(New Dropper With {.Name = name, .Original = Console.Out})
    End Sub

    Private Class Dropper
        Inherits StringWriter
        Public Name As String
        Public Original As TextWriter

        Public Overrides Sub WriteLine(ByVal value As String)
            Original.WriteLine(value)
            If value.StartsWith("VXI11lib." & Name) Then Console.SetOut(Original) : VXI11lib.disconnectEth488()
        End Sub
    End Class

    ''' <summary>Finds the single server and links to it.</summary>
    Public Sub Link(ByVal form As MainForm)
        form.cmdFindSrvrs.PerformClick()
        form.cmdLink.PerformClick()
    End Sub
End Module
