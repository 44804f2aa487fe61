Imports System.IO
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs test code on one UI thread and answers the programs' message boxes as a user would:
''' each box takes the next queued answer, else OK or Yes. Other modal windows go to OnDialog.
''' </summary>
Public Module Ui
    Private host As Form
    Private failure As Exception
    Private ReadOnly answers As New Queue(Of String)
    ''' <summary>The text of every message box answered, in order.</summary>
    Public ReadOnly Seen As New List(Of String)
    Public OnDialog As Action(Of Form)

    Public Sub Run(work As Action, ParamArray replies() As String)
        If host Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            Dim t As New Thread(Sub()
                                    host = New Form
                                    Dim h = host.Handle
                                    AddHandler Application.ThreadException, Sub(s, e) failure = e.Exception
                                    Dim tick As New Windows.Forms.Timer With {.Interval = 100}
                                    AddHandler tick.Tick, AddressOf Answer
                                    tick.Start()
                                    ready.Set()
                                    Application.Run()
                                End Sub)
            t.SetApartmentState(ApartmentState.STA)
            t.IsBackground = True
            t.Start()
            ready.WaitOne()
        End If
        failure = Nothing
        Seen.Clear()
        answers.Clear()
        For Each a In replies : answers.Enqueue(a) : Next
        host.Invoke(Sub()
                        Try
                            work()
                        Catch ex As Exception
                            failure = ex
                        End Try
                    End Sub)
        OnDialog = Nothing
        If failure IsNot Nothing Then Throw New Exception(failure.ToString(), failure)
    End Sub

    Private Sub Answer(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If Not f.Visible OrElse Not f.Modal Then Continue For
            Try
                If f.GetType().Name = "MessageBoxForm" Then
                    Seen.Add(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                    Dim want = If(answers.Count > 0, answers.Dequeue(), Nothing)
                    f.Controls.OfType(Of Button).First(Function(b) b.Text = want OrElse want Is Nothing AndAlso (b.Text = "OK" OrElse b.Text = "Yes")).PerformClick()
                ElseIf OnDialog IsNot Nothing Then
                    OnDialog(f)
                End If
            Catch ex As Exception
                ' A box the test did not expect fails the test instead of hanging the run.
                failure = ex
                f.Close()
            End Try
        Next
    End Sub

    ''' <summary>Every control (and child) of c.</summary>
    Public Function Alle(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) Alle(x).Prepend(x))
    End Function

    ''' <summary>Answers the next file dialog as a user does: types the path and clicks Save or Open.</summary>
    Public Sub Dateidialog(pfad As String)
        OnDialog = Sub(d)
                       Dim feld = d.Controls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                       If feld Is Nothing Then Return
                       feld.Text = pfad
                       d.Controls.OfType(Of Button).First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                   End Sub
    End Sub

    ''' <summary>Runs work, then puts the file back as it was and runs reload.</summary>
    Public Sub MitDatei(datei As String, work As Action, reload As Action)
        Dim alt = If(File.Exists(datei), File.ReadAllBytes(datei), Nothing)
        Try
            work()
        Finally
            If alt Is Nothing Then File.Delete(datei) Else File.WriteAllBytes(datei, alt)
            reload()
        End Try
    End Sub

    ''' <summary>Lets the UI thread's loop run for a while, so that boxes get answered.</summary>
    Public Sub Wait(ms As Integer)
        Dim stopAt = Now.AddMilliseconds(ms)
        Do While Now < stopAt
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>The process (other than this one) whose command line names the program, waited for.</summary>
    Public Function Started(program As String) As Process
        For i = 1 To 100
            For Each d In Directory.GetDirectories("/proc")
                Dim pid As Integer
                If Integer.TryParse(Path.GetFileName(d), pid) AndAlso pid <> Process.GetCurrentProcess().Id Then
                    Try
                        If File.ReadAllText(d & "/cmdline").Contains(program) Then Return Process.GetProcessById(pid)
                    Catch
                    End Try
                End If
            Next
            Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    ''' <summary>Starts a program of the output folder in its own process, as a user does.</summary>
    Public Function Launch(program As String) As Process
        Dim dir = Path.GetDirectoryName(GetType(Ui).Assembly.Location)
        Dim p = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(dir, program) & """") With {.WorkingDirectory = dir, .UseShellExecute = False})
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() If Not p.HasExited Then p.Kill()
        Return p
    End Function

    ''' <summary>
    ''' In a program started by Launch: clicks at x, y in the visible window whose name matches
    ''' (Mono gives each control a window named by its text) until done; under load a click can
    ''' come before the window takes it.
    ''' </summary>
    Public Function Click(name As String, done As Func(Of Boolean), Optional x As Integer = 4, Optional y As Integer = 4, Optional tries As Integer = 30) As Boolean
        For i = 1 To tries
            Dim w = Xdo("search --onlyvisible --name """ & name & """")
            If w IsNot Nothing Then Xdo("mousemove --window " & w & " " & x & " " & y & " click 1")
            If done() Then Return True
        Next
        Return False
    End Function

    ''' <summary>Clicks a menu of a launched program's window, then its item, until the program ends.</summary>
    Public Function EndsByMenu(p As Process, window As String, menuX As Integer, menuY As Integer, itemX As Integer, itemY As Integer) As Boolean
        Return Click(window, Function() Click(window, Function() p.WaitForExit(500), itemX, itemY, 1), menuX, menuY)
    End Function

    ''' <summary>Whether a window whose name matches is visible.</summary>
    Public Function Shown(name As String) As Boolean
        Return Xdo("search --onlyvisible --name """ & name & """") IsNot Nothing
    End Function

    ''' <summary>Answers a launched program's expiry check Yes and the error box that follows OK.</summary>
    Public Function PassExpiryCheck(mainWindow As String) As Boolean
        Return Click("^Yes$", Function() Shown("^OK$")) AndAlso Click("^OK$", Function() Shown(mainWindow))
    End Function

    ''' <summary>The PDF files of the PDF printer (cups-pdf, see .ci/run): it writes each job to ~/PDF.</summary>
    Public Function PdfDrucke() As String()
        Dim ordner = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Return If(Directory.Exists(ordner), Directory.GetFiles(ordner, "*.pdf"), {})
    End Function

    ''' <summary>
    ''' The pages of each print job the PDF printer writes after the files in vorher, in job order
    ''' and waited for: per job the "width x height" of every page in points, "gedreht" where the
    ''' page or what it draws is turned.
    ''' </summary>
    Public Function Druckseiten(vorher As String(), jobs As Integer) As List(Of String)
        For i = 1 To 300
            Dim neu = PdfDrucke().Except(vorher).OrderBy(Function(d) CInt(Text.RegularExpressions.Regex.Match(d, "(\d+)\.pdf$").Groups(1).Value)).ToList()
            Try
                If neu.Count >= jobs Then Return neu.Select(Function(d) String.Join(" ", PdfSharp.Pdf.IO.PdfReader.Open(d, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import).Pages.Cast(Of PdfSharp.Pdf.PdfPage).
                                                            Select(Function(s) CInt(s.MediaBox.Width) & "x" & CInt(s.MediaBox.Height) & If(Gedreht(s), " gedreht", "")))).ToList()
            Catch
                ' a job still being written
            End Try
            Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    ''' <summary>Whether a page is turned, or turns what it draws (a "cm" matrix that rotates).</summary>
    Private Function Gedreht(seite As PdfSharp.Pdf.PdfPage) As Boolean
        Return seite.Rotate <> 0 OrElse PdfSharp.Pdf.Content.ContentReader.ReadContent(seite).OfType(Of PdfSharp.Pdf.Content.Objects.COperator).
            Any(Function(o) o.OpCode.Name = "cm" AndAlso (CObj(o.Operands(1)).Value <> 0 OrElse CObj(o.Operands(2)).Value <> 0))
    End Function

    ''' <summary>Runs xdotool and gives its first line of output.</summary>
    Public Function Xdo(args As String) As String
        Thread.Sleep(300)
        Dim p = Process.Start(New ProcessStartInfo("timeout", "20 xdotool " & args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        Dim line = p.StandardOutput.ReadLine()
        p.WaitForExit()
        Return line
    End Function
End Module
