Imports System.Reflection
Imports System.Threading

''' <summary>
''' Starts the programs' forms as their Main does, feeds the sensor and GPS stand-ins through the
''' files they read, and reaches the forms' private members.
''' </summary>
Friend Module Phone

    Public ReadOnly Folder As String = Path.GetDirectoryName(GetType(O2Compass_VB.Form1).Assembly.Location)
    Public ReadOnly ConfigFile As String = Path.Combine(Folder, "config.ini")
    Private ReadOnly OrientationFile As String = Path.Combine(Folder, "orientation.txt")
    Private ReadOnly GpsFile As String = Path.Combine(Folder, "gps.txt")
    Private ReadOnly Started As New List(Of Form)
    ''' <summary>The text of the message box that the last StartCompass answered, or Nothing.</summary>
    Public StartMessage As String
    Private Const Members As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    Private Declare Function dup Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function dup2 Lib "libc" (ByVal fd As Integer, ByVal fd2 As Integer) As Integer
    Private Declare Function close Lib "libc" (ByVal fd As Integer) As Integer

    Sub New()
        Environment.SetEnvironmentVariable("ORIENTATION_FILE", OrientationFile)
        Environment.SetEnvironmentVariable("GPS_FILE", GpsFile)
    End Sub

    Sub Orientation(ByVal heading As Integer, Optional ByVal pitch As Integer = 0, Optional ByVal roll As Integer = 0, Optional ByVal accuracy As Integer = 100)
        File.WriteAllText(OrientationFile, String.Join(" ", heading, pitch, roll, accuracy))
    End Sub

    ''' <summary>"latitude longitude altitude knots satellites inView pdop", or Nothing for no fix.</summary>
    Sub Fix(ByVal line As String)
        If line Is Nothing Then File.Delete(GpsFile) Else File.WriteAllText(GpsFile, line)
    End Sub

    ''' <summary>
    ''' A new O2CompassVB form, shown; what Main's Application.Run(My.Forms.Form1) does. The forms of
    ''' earlier tests are closed first. Without config.ini, Load's message box is answered.
    ''' </summary>
    Function StartCompass(Optional ByVal keepConfig As Boolean = False) As O2Compass_VB.Form1
        CloseAll()
        If Not keepConfig Then File.Delete(ConfigFile)
        Dim form As O2Compass_VB.Form1 = MakeCompass()
        StartMessage = Answer(DialogResult.OK, AddressOf form.Show)
        Pump()
        Return form
    End Function

    ''' <summary>Waits for the GPS stand-in's next fix and shows it as GPSTimer does.</summary>
    Sub ReceiveFix(ByVal form As Object)
        Member(form, "GPSTimer").Enabled = False
        SetMember(form, "GPSDatasHere", False)
        Dim until As Date = Date.Now.AddSeconds(5)
        Do Until CBool(Member(form, "GPSDatasHere")) OrElse Date.Now > until
            Pump(50)
        Loop
        Raise(form, "GPSTimer_Tick")
    End Sub

    ''' <summary>A finger put down at x and lifted at toX, as the form's mouse handlers see it.</summary>
    Sub Swipe(ByVal form As Object, ByVal x As Integer, ByVal toX As Integer)
        Cursor.Position = New Point(x, 300)
        Run(form, "Form1_MouseDown", form, New MouseEventArgs(MouseButtons.Left, 1, x, 300, 0))
        Cursor.Position = New Point(toX, 300)
        Run(form, "Form1_MouseUp", form, New MouseEventArgs(MouseButtons.Left, 1, toX, 300, 0))
    End Sub

    ''' <summary>The colour of a picture's corner: each placeholder picture is one colour.</summary>
    Function Pixel(ByVal image As Image) As Color
        Return DirectCast(image, Bitmap).GetPixel(0, 0)
    End Function

    Function Pixel(ByVal file As String) As Color
        Using picture As New Bitmap(Path.Combine(Folder, file))
            Return picture.GetPixel(0, 0)
        End Using
    End Function

    Sub CloseAll()
        For Each old As Form In Started
            Member(old, "GPS").Close()
            ' The form's timers belong to no container, so they outlive it unless stopped.
            For Each field As FieldInfo In old.GetType().GetFields(Members)
                If field.FieldType Is GetType(System.Windows.Forms.Timer) Then DirectCast(field.GetValue(old), System.Windows.Forms.Timer).Enabled = False
            Next
            old.Dispose()
        Next
        Started.Clear()
    End Sub

    ''' <summary>A new O2CompassVB form, not shown; CloseAll closes it.</summary>
    Function MakeCompass() As O2Compass_VB.Form1
        Dim form As New O2Compass_VB.Form1()
        Started.Add(form)
        Return form
    End Function

    Sub Pump(Optional ByVal milliseconds As Integer = 100)
        Dim until As Date = Date.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Thread.Sleep(10)
        Loop While Date.Now < until
    End Sub

    ''' <summary>A field, or a WithEvents control or component, of target (a Type for a Shared one).</summary>
    Function Member(ByVal target As Object, ByVal name As String) As Object
        Dim type As Type = If(TypeOf target Is Type, DirectCast(target, Type), target.GetType())
        Dim field As FieldInfo = type.GetField(name, Members)
        If field IsNot Nothing Then Return field.GetValue(target)
        Return type.GetProperty(name, Members).GetValue(target)
    End Function

    Sub SetMember(ByVal target As Object, ByVal name As String, ByVal value As Object)
        Dim type As Type = If(TypeOf target Is Type, DirectCast(target, Type), target.GetType())
        type.GetField(name, Members).SetValue(target, value)
    End Sub

    Function Run(ByVal target As Object, ByVal method As String, ParamArray ByVal args() As Object) As Object
        Try
            Return target.GetType().GetMethod(method, Members).Invoke(target, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ''' <summary>Calls an event handler of form as its event would, with EventArgs.Empty.</summary>
    Sub Raise(ByVal form As Object, ByVal handler As String)
        Run(form, handler, form, EventArgs.Empty)
    End Sub

    ''' <summary>Runs action, answers the message box that it shows, and gives that box's text.</summary>
    Function Answer(ByVal result As DialogResult, ByVal action As Action) As String
        Dim text As String = Nothing
        Using watch As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler watch.Tick,
                Sub()
                    For Each box As Form In Application.OpenForms
                        If box.Modal Then
                            watch.Stop()
                            text = CStr(Member(box, "msgbox_text"))
                            box.DialogResult = result
                            Exit For
                        End If
                    Next
                End Sub
            watch.Start()
            action()
        End Using
        Return text
    End Function

    ''' <summary>
    ''' Runs a program's Main in torch mode. Half a second in, its form is activated twice: a display
    ''' without a window manager activates no window, so the first stands for the opening and the
    ''' second for the return to the front. Gives the form, and in output what the stand-ins wrote.
    ''' </summary>
    Function RunTorch(Of T As Form)(ByVal main As Action, ByRef output As String) As T
        CloseAll()
        Dim form As T = Nothing
        output = NativeOutput(
            Sub()
                Using comeBack As New System.Windows.Forms.Timer With {.Interval = 500}
                    AddHandler comeBack.Tick,
                        Sub()
                            comeBack.Stop()
                            form = Application.OpenForms.OfType(Of T)().Single()
                            Raise(form, "Form1_Activated")
                            Assert.False(form.IsDisposed)
                            Raise(form, "Form1_Activated")
                        End Sub
                    comeBack.Start()
                    main()
                End Using
            End Sub)
        Return form
    End Function

    ''' <summary>What the stand-ins in stubs/ write on stderr while action runs.</summary>
    Function NativeOutput(ByVal action As Action) As String
        Dim log As String = Path.GetTempFileName()
        Using stream As New FileStream(log, FileMode.Create)
            Dim saved As Integer = dup(2)
            dup2(stream.SafeFileHandle.DangerousGetHandle().ToInt32(), 2)
            Try
                action()
            Finally
                dup2(saved, 2)
                close(saved)
            End Try
        End Using
        Dim text As String = File.ReadAllText(log)
        File.Delete(log)
        Return text
    End Function

End Module
