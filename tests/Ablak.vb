' Test helper: runs the program's main form on a thread of its own, started with the given
' arguments in the given folder, and answers its dialogs as a user would: the message window is
' closed and recorded, a question is answered yes, the one about opening the folder no.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Ablak
    ''' <summary>
    ''' Texts of the message windows and message boxes that Valaszol met during the current Futtat,
    ''' in the order met. The list is cleared at each start, so Uzenetek(0) is the first message of
    ''' that run.
    ''' </summary>
    Public Uzenetek As New List(Of String)

    ''' <summary>
    ''' Runs the form on its own STA thread and blocks on Join until Muvelet is done. An exception
    ''' inside the thread is kept and rethrown here with its full text, since it would not reach the
    ''' test otherwise.
    ''' </summary>
    Public Sub Futtat(ByVal aArgumentumok() As String, ByVal cMappa As String, ByVal Muvelet As Action(Of Form1))
        Dim oHiba As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    Uzenetek.Clear()
                                    ' File2Datatable sets this global flag when it meets an alias
                                    ' header, so each run starts with it cleared.
                                    lMelnodex = False
                                    Environment.CurrentDirectory = cMappa
                                    ' Sets the application's command line by reflection, so the
                                    ' form reads aArgumentumok as its start arguments. An empty
                                    ' array gives the file mode; {"MOST", host, port, database}
                                    ' gives the database mode.
                                    GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Global.nav_adohatosagi_ellenorzesi_adatszolgaltatas.My.MyProject.Application, New ObjectModel.ReadOnlyCollection(Of String)(aArgumentumok))
                                    ' The timer ticks on the form's own thread, also inside a
                                    ' modal dialog's message loop, so Valaszol can answer dialogs
                                    ' every 50 ms.
                                    Dim tmr As New Windows.Forms.Timer With {.Interval = 50}
                                    AddHandler tmr.Tick, AddressOf Valaszol
                                    tmr.Start()
                                    Dim f As New Form1
                                    f.Show()
                                    ' Muvelet starts only once the form's start-up has filled
                                    ' txt_XmlFileNeve.
                                    Varakozik(Function() f.txt_XmlFileNeve.Text <> "")
                                    Muvelet(f)
                                    tmr.Stop()
                                    f.Dispose()
                                Catch ex As Exception
                                    oHiba = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If oHiba IsNot Nothing Then Throw New Exception(oHiba.ToString())
    End Sub

    ''' <summary>
    ''' Pumps messages every 10 ms until Feltetel holds, so the form and the dialog timer keep
    ''' working; after 30 seconds it throws TimeoutException.
    ''' </summary>
    Public Sub Varakozik(ByVal Feltetel As Func(Of Boolean))
        Dim dtVege As Date = Now.AddSeconds(30)
        Do Until Feltetel()
            If Now > dtVege Then Throw New TimeoutException()
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    Private Sub Valaszol(ByVal sender As Object, ByVal e As EventArgs)
        ' Loops over a copy, because closing a form changes Application.OpenForms.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf f Is frm_hibauz Then
                Uzenetek.Add(CType(f, frm_hibauz).TextBox1.Text)
                f.Close()
            ElseIf f.GetType.Name = "MessageBoxForm" And f.Visible Then
                ' The box's text comes from its non-public UIAMessage property. Setting
                ' DialogResult closes the box: No for a question about a folder ("mappa" or
                ' "directory"), Yes for anything else.
                Dim cSzoveg As String = f.GetType.GetProperty("UIAMessage", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                Uzenetek.Add(cSzoveg)
                f.DialogResult = If(cSzoveg.Contains("mappa") Or cSzoveg.Contains("directory"), DialogResult.No, DialogResult.Yes)
            End If
        Next
    End Sub

    ''' <summary>A private field of the form, such as dtFej, read or set.</summary>
    Public Function Mezo(ByVal f As Form1, ByVal cNev As String) As FieldInfo
        Return GetType(Form1).GetField(cNev, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    ''' <summary>
    ''' Each test gets a fresh folder named with a GUID, so its source, key and XML files never meet
    ''' another test's.
    ''' </summary>
    Public Function UjMappa() As String
        Dim cMappa As String = Path.Combine(Path.GetTempPath(), "navteszt_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(cMappa)
        Return cMappa
    End Function
End Module
