''' <summary>
''' What the tests share: the program's default windows, fresh for each test, logs and files written
''' for a test, and a timer that closes the message boxes an action opens.
''' </summary>
Public MustInherit Class TestKit
    Implements IDisposable
    Protected ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName)

    Protected Sub New()
        IO.Directory.CreateDirectory(Folder)
        AllowFormCloseToEnd = False
        Global.SensorDataProcessor.My.MyProject.Forms.Frm_Tools = Nothing
        Global.SensorDataProcessor.My.MyProject.Forms.Frm_Chart = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(Folder, True)
    End Sub

    Protected ReadOnly Property Chart As Frm_Chart
        Get
            Return Global.SensorDataProcessor.My.MyProject.Forms.Frm_Chart
        End Get
    End Property

    Protected ReadOnly Property Tools As Frm_Tools
        Get
            Return Global.SensorDataProcessor.My.MyProject.Forms.Frm_Tools
        End Get
    End Property

    ''' <summary>Writes the lines, each ending with a line break, to a file in the test's folder.</summary>
    Protected Function Write_File(Name As String, Lines As IEnumerable(Of String)) As String
        Dim FileName As String = IO.Path.Combine(Folder, Name)
        IO.File.WriteAllText(FileName, String.Concat(Lines.Select(Function(l) l & vbLf)))
        Return FileName
    End Function

    ''' <summary>Hourly rows "time,name,value" from 2025-02-01 00:00 for each name: a daily wave around 10, 20, ... by name.</summary>
    Protected Shared Function Hourly_Rows(Hours As Integer, ParamArray Names() As String) As List(Of String)
        Dim Rows As New List(Of String)
        For h = 0 To Hours - 1
            For n = 0 To Names.Length - 1
                Dim Value As Double = 10 * (n + 1) + 5 * Math.Sin(2 * Math.PI * (h Mod 24) / 24) + 0.3 * Math.Sin(h * 1.7)
                Rows.Add(#2/1/2025#.AddHours(h).ToString("yyyy-MM-dd HH:mm:ss") & "," & Names(n) & "," & Value.ToString("0.000"))
            Next
        Next
        Return Rows
    End Function

    ''' <summary>Shows the main window and opens the log as the Open button does once its dialog is answered.</summary>
    Protected Function Open_Log(Lines As IEnumerable(Of String)) As String
        Chart.Show()
        Chart.Text_LogFileName.Text = Write_File("log.csv", Lines)
        Return Chart.Refresh_Chart(, True)
    End Function

    ''' <summary>Runs the action, closing each message box it opens, and returns the boxes' captions.</summary>
    Protected Shared Function Closing_Boxes(Action As Action) As List(Of String)
        Dim Captions As New List(Of String)
        Using Closer As New Timer With {.Interval = 100}
            AddHandler Closer.Tick, Sub()
                                        For Each Box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "MessageBoxForm").ToList
                                            Captions.Add(Box.Text)
                                            Box.Close()
                                        Next
                                    End Sub
            Closer.Start()
            Action()
        End Using
        Return Captions
    End Function

    ''' <summary>Raises a mouse event on the control as a click or a drag there would.</summary>
    Protected Shared Sub Mouse(Target As Control, EventMethod As String, Button As MouseButtons, At As Point)
        GetType(Control).GetMethod(EventMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Target, {New MouseEventArgs(Button, 1, At.X, At.Y, 0)})
    End Sub

    Protected Shared Function Private_Field(Source As Object, Name As String) As Object
        Return Source.GetType.GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Source)
    End Function
End Class
