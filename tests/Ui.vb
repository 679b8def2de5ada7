Imports System.Collections.Concurrent
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs each test on the one thread that creates and shows every form, as the program's own
''' thread does, and closes the forms after it so that the next test gets a new Form1.
''' </summary>
Friend Module Ui
    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private UiThread As Thread

    ReadOnly Property Main As MusicPointerFixer.Form1
        Get
            Return MusicPointerFixer.My.MyProject.Forms.Form1
        End Get
    End Property

    Sub Run(ByVal Job As Action)
        SyncLock Work
            If UiThread Is Nothing Then
                UiThread = New Thread(Sub()
                                          For Each Item In Work.GetConsumingEnumerable()
                                              Item()
                                          Next
                                      End Sub)
                UiThread.IsBackground = True
                UiThread.SetApartmentState(ApartmentState.STA)
                UiThread.Start()
            End If
        End SyncLock
        Dim Failure As Exception = Nothing
        Using Done As New ManualResetEventSlim
            Work.Add(Sub()
                         Try
                             Job()
                         Catch ex As Exception
                             Failure = ex
                         End Try
                         For Each Shown As Form In Application.OpenForms.Cast(Of Form).ToArray()
                             Shown.Close()
                         Next
                         Done.Set()
                     End Sub)
            Done.Wait()
        End Using
        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
    End Sub

    ''' <summary>Presses a button of the program and answers what follows; returns the messages shown.</summary>
    Function Click(ByVal Button As Button, ByVal ParamArray Steps() As Func(Of Form, Action)) As List(Of String)
        Using Said As New Answers(Steps)
            Button.PerformClick()
            Return Said.Messages
        End Using
    End Function

    ''' <summary>A new file holding the bytes given as hex pairs.</summary>
    Function SongFile(ByVal HexBytes As String) As String
        Dim Path = NewPath(".bin")
        IO.File.WriteAllBytes(Path, Hex(HexBytes).Split(" "c).Select(Function(h) Convert.ToByte(h, 16)).ToArray())
        Return Path
    End Function

    Function NewPath(ByVal Extension As String) As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), "mpf-" & Guid.NewGuid().ToString("N") & Extension)
    End Function

    ''' <summary>Hex pairs with single spaces, as HexOf gives them.</summary>
    Function Hex(ByVal HexBytes As String) As String
        Return String.Join(" ", HexBytes.Split({" "c, vbCr(0), vbLf(0)}, StringSplitOptions.RemoveEmptyEntries))
    End Function

    Function HexOf(ByVal Path As String) As String
        Return BitConverter.ToString(IO.File.ReadAllBytes(Path)).Replace("-", " ")
    End Function

    ''' <summary>Shows the main window and opens a new file with these bytes through OPEN.</summary>
    Function OpenSong(ByVal HexBytes As String) As String
        Main.Show()
        Dim Path = SongFile(HexBytes)
        Click(Main.cmdOpen, Answers.Choose(Path))
        Return Path
    End Function

    ''' <summary>Opens the song, lists the offsets and presses FIX with the option; returns the saved copy.</summary>
    Function Fix(ByVal Song As String, ByVal Offsets() As String, ByVal Options As RadioButton, ByRef Said As List(Of String), ByVal ParamArray Steps() As Func(Of Form, Action)) As String
        OpenSong(Song)
        Main.List1.Items.AddRange(Offsets)
        Options.Checked = True
        Dim Saved = NewPath(".bin")
        Said = Click(Main.cmdFix, {Answers.Choose(Saved)}.Concat(Steps).ToArray())
        Return Saved
    End Function
End Module
