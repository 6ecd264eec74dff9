Imports System.IO
Imports System.Threading
Imports SolneBex

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs SolneBex's main window as the program does: the default instance My.Forms.FrmMain,
''' created, loaded and pumped on one UI thread, in a working folder with a "data" folder beside
''' it. Tests reach the window's controls on that thread through Ui.
''' </summary>
Public Module Gui
    Private _Main As FrmMain
    Private ReadOnly StartLock As New Object
    Public ReadOnly WorkDir As String = Path.Combine(If(Environment.GetEnvironmentVariable("SOLNEBEX_TEST_DIR"), Path.Combine(Path.GetTempPath(), "solnebex-tests-" & Process.GetCurrentProcess().Id)), "run")

    ''' <summary>The settings file that ships with SolneBex (data/App.xmt).</summary>
    Public ReadOnly ShippedSettings As String = Path.Combine(Path.GetDirectoryName(GetType(FrmMain).Assembly.Location), "data", "App.xmt")

    Public ReadOnly Property Main As FrmMain
        Get
            SyncLock StartLock
                If _Main Is Nothing Then Start()
                Return _Main
            End SyncLock
        End Get
    End Property

    Private Sub Start()
        Directory.CreateDirectory(Path.Combine(WorkDir, "data"))
        File.Copy(ShippedSettings, Path.Combine(WorkDir, "data", "App.xmt"), True)
        Directory.SetCurrentDirectory(WorkDir)
        Dim ready As New ManualResetEventSlim
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    Dim f = DefaultForm(Of FrmMain)()
                                    f.Show()
                                    _Main = f
                                Catch ex As Exception
                                    failure = ex
                                End Try
                                ready.Set()
                                If failure Is Nothing Then Application.Run()
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        ready.Wait()
        If failure IsNot Nothing Then Throw New InvalidOperationException("FrmMain did not start: " & failure.ToString, failure)
    End Sub

    ''' <summary>The program's default instance of a form (My.Forms.X) on the calling thread.</summary>
    Public Function DefaultForm(Of T As Form)() As T
        Dim myProject = GetType(FrmMain).Assembly.GetType("SolneBex.My.MyProject")
        Dim forms = myProject.GetProperty("Forms", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing)
        Return DirectCast(forms.GetType().GetProperty(GetType(T).Name).GetValue(forms), T)
    End Function

    Public Function Descendants(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function

    ''' <summary>Raises the control's event through its protected On... method (e.g. "OnLeave").</summary>
    Public Sub Raise(ByVal c As Control, ByVal onMethod As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(onMethod, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {e})
    End Sub

    ''' <summary>A key pressed in the control (its KeyDown handlers run).</summary>
    Public Sub Press(ByVal c As Control, ByVal key As Keys)
        Raise(c, "OnKeyDown", New KeyEventArgs(key))
    End Sub

    ''' <summary>Text typed into the box, then Enter.</summary>
    Public Sub Enter(ByVal box As TextBox, ByVal text As String)
        Ui(Sub()
               box.Text = text
               Press(box, Keys.Enter)
           End Sub)
    End Sub

    ''' <summary>
    ''' Runs opener on the UI thread; each modal dialog it opens is handed in turn to the next
    ''' answer, which closes it (one past the answers is closed as it is). Gives their titles.
    ''' </summary>
    Public Function Answer(ByVal opener As Action, ByVal ParamArray answers As Action(Of Form)()) As List(Of String)
        Dim seen As New List(Of Form)
        Ui(Sub()
               ' Dialogs already open (the one a test works in) are not answered.
               seen.AddRange(Application.OpenForms.Cast(Of Form))
               Dim before = seen.Count
               Dim tm As New System.Windows.Forms.Timer With {.Interval = 200}
               AddHandler tm.Tick, Sub()
                                       Dim f = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso x.Visible AndAlso Not seen.Contains(x))
                                       If f Is Nothing Then Exit Sub
                                       seen.Add(f)
                                       If seen.Count - before <= answers.Length Then answers(seen.Count - before - 1)(f) Else f.Close()
                                   End Sub
               tm.Start()
               Try
                   opener()
               Finally
                   tm.Dispose()
               End Try
               seen.RemoveRange(0, before)
           End Sub)
        Return seen.Select(Function(f) f.Text).ToList()
    End Function

    ''' <summary>A file dialog's answer: the path typed in, then its accept button.</summary>
    Public Function FileNamed(ByVal file As String) As Action(Of Form)
        Return Sub(f)
                   Descendants(f).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                   f.AcceptButton.PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Runs a modal dialog's opener on the UI thread; once a form of type T is open, inspect is
    ''' handed it and the form is closed, so the opener returns.
    ''' </summary>
    Public Function WithDialog(Of T As Form, R)(ByVal opener As Action, ByVal inspect As Func(Of T, R)) As R
        Dim result As R
        Ui(Sub()
               Dim tm As New System.Windows.Forms.Timer With {.Interval = 200}
               AddHandler tm.Tick, Sub()
                                       Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                       If f Is Nothing OrElse Not f.Visible Then Exit Sub
                                       tm.Stop()
                                       result = inspect(f)
                                       f.Close()
                                   End Sub
               tm.Start()
               opener()
               tm.Dispose()
           End Sub)
        Return result
    End Function

    Public Sub Ui(ByVal a As Action)
        Main.Invoke(a)
    End Sub

    Public Function Ui(Of T)(ByVal f As Func(Of T)) As T
        Return DirectCast(Main.Invoke(f), T)
    End Function
End Module
