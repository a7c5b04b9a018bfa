Imports System.Reflection
Imports System.Threading
Imports _IXSAVIO_RTU

''' <summary>
''' Runs the program's own main window (its My.Forms default instance) on a UI thread with a
''' message loop, as the program does, and answers the message boxes it raises like a user.
''' </summary>
Public Module ProgramHost
    Public MainWindow As EARLForIXSAVIO
    ''' <summary>Text of every message box shown, oldest first.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>What the next message boxes are answered with; OK once this is empty.</summary>
    Public ReadOnly Answers As New Queue(Of DialogResult)
    ''' <summary>File names typed into the next file dialogs before OK; Nothing presses Cancel.</summary>
    Public ReadOnly Files As New Queue(Of String)

    ''' <summary>Starts the program once, with the serial port given saved in its settings.</summary>
    Public Sub Start(Optional Port As String = "")
        SyncLock Answers
            If MainWindow IsNot Nothing Then Return
            Global._IXSAVIO_RTU.My.MySettings.Default.Port = Port
            Dim UIThread As New Thread(
                Sub()
                    Dim Watcher As New Windows.Forms.Timer With {.Interval = 50}
                    AddHandler Watcher.Tick, AddressOf AnswerDialogs
                    Watcher.Start()
                    MainWindow = Global._IXSAVIO_RTU.My.MyProject.Forms.EARLForIXSAVIO
                    Application.Run(MainWindow)
                End Sub)
            UIThread.SetApartmentState(ApartmentState.STA)
            UIThread.IsBackground = True
            UIThread.Start()
            While MainWindow Is Nothing OrElse Not MainWindow.IsHandleCreated
                Thread.Sleep(50)
            End While
            'Load ends by naming the manual under the viewer
            WaitFor(Function() MainWindow.Label4.Text <> "", 60)
        End SyncLock
    End Sub

    Private ReadOnly FirstSeen As New Dictionary(Of Form, Date)

    ''' <summary>
    ''' Mono's file dialog deadlocks when it closes while its file list is still being drawn in the
    ''' background, so a file dialog is answered only after it has been open for a while, as a user does.
    ''' </summary>
    Private Function Settled(Dialog As Form) As Boolean
        If Not FirstSeen.ContainsKey(Dialog) Then FirstSeen(Dialog) = Now
        If Now < FirstSeen(Dialog).AddSeconds(1.5) Then Return False
        FirstSeen.Remove(Dialog)
        Return True
    End Function

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each Open As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Open.GetType().Name = "MessageBoxForm" Then
                SyncLock Messages
                    Messages.Add(CStr(Field(Open, "msgbox_text")))
                    Open.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
                End SyncLock
            ElseIf Open.GetType().Name = "DialogForm" AndAlso Open.Visible AndAlso Files.Count > 0 AndAlso Settled(Open) Then
                Dim Dialog As Object = Field(Open, "owner")
                Dim Name As String = Files.Dequeue()
                If Name Is Nothing Then
                    CType(Field(Dialog, "cancelButton"), Button).PerformClick()
                Else
                    CType(Field(Dialog, "fileNameComboBox"), ComboBox).Text = Name
                    CType(Field(Dialog, "openSaveButton"), Button).PerformClick()
                End If
            End If
        Next
    End Sub

    ''' <summary>Waits for the given number of message boxes and returns their texts.</summary>
    Public Function WaitMessages(Count As Integer) As String()
        Dim Until As Date = Now.AddSeconds(10)
        While Now < Until And Messages.Count < Count
            Thread.Sleep(50)
        End While
        SyncLock Messages
            Return Messages.ToArray()
        End SyncLock
    End Function

    ''' <summary>Runs Work on the UI thread and returns its result.</summary>
    Public Function OnUI(Of T)(Work As Func(Of T)) As T
        Return MainWindow.Invoke(Work)
    End Function

    Public Sub OnUI(Work As Action)
        MainWindow.Invoke(Work)
    End Sub

    ''' <summary>Lets the program's timers and replies run for the given time.</summary>
    Public Sub Wait(Milliseconds As Integer)
        Thread.Sleep(Milliseconds)
    End Sub

    ''' <summary>Waits until Condition, checked on the UI thread, holds; False after Seconds.</summary>
    Public Function WaitFor(Condition As Func(Of Boolean), Optional Seconds As Integer = 10) As Boolean
        Dim Until As Date = Now.AddSeconds(Seconds)
        While Now < Until
            If OnUI(Condition) Then Return True
            Thread.Sleep(50)
        End While
        Return False
    End Function

    ''' <summary>A field of Target, declared by its class or by a class it inherits.</summary>
    Public Function Field(Target As Object, Name As String) As Object
        Dim Declaring As Type = Target.GetType()
        While Declaring.GetField(Name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public) Is Nothing
            Declaring = Declaring.BaseType
        End While
        Return Declaring.GetField(Name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Target)
    End Function

    Public Function CallPrivate(Target As Object, Name As String, ParamArray Args() As Object) As Object
        Return Target.GetType().GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(Target, Args)
    End Function

    ''' <summary>The master key that the program's settings hold; empty, there is none.</summary>
    Public Sub SetMasterKey(Key As String)
        Global._IXSAVIO_RTU.My.MySettings.Default("MasterKey") = Key
    End Sub

    ''' <summary>Types Key into the passkey dialog, once it shows with the main window hidden, and submits it.</summary>
    Public Function EnterPasskey(Key As String) As SubmitPassword
        Dim Dialog = OnUI(Function() Global._IXSAVIO_RTU.My.MyProject.Forms.SubmitPassword)
        Assert.True(WaitFor(Function() Dialog.Visible And Not MainWindow.Visible))
        OnUI(Sub()
                 Dialog.TextBox1.Text = Key
                 Dialog.Button_Submit.PerformClick()
             End Sub)
        Return Dialog
    End Function

    ''' <summary>Clicks a menu button, as a user would, found by the name the program gave it.</summary>
    Public Sub ClickControl(Name As String)
        OnUI(Sub() CType(MainWindow.Controls.Find(Name, True).Single(), Button).PerformClick())
    End Sub

    ''' <summary>Opens a side-menu entry: the app button, then its item in the fold-out.</summary>
    Public Sub ClickMenu(App As String, Item As String)
        ClickControl("APP_" & App)
        ClickControl("<APP>" & App & "<ITEM>" & Item & "<END>")
    End Sub
End Module
