Imports System.Reflection
Imports NutritionAtHand.KR

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What every test shares: it starts with no trial record and the shipped food file, and both are
''' put back afterwards. The modal windows a job opens are answered from a timer on the same thread.
''' </summary>
Public MustInherit Class Harness
    Implements IDisposable

    Protected Const Record As String = "\windows\winnah1.dll"
    Protected Shared ReadOnly FoodFile As String = Path.Combine(Path.GetDirectoryName(GetType(MainForm).Assembly.Location), "nmsup.dll")
    Private ReadOnly savedRecord As Byte() = If(File.Exists(Record), File.ReadAllBytes(Record), Nothing)
    Private Shared ReadOnly savedFood As Byte() = File.ReadAllBytes(FoodFile)
    Private ReadOnly started As New List(Of MainForm)

    Protected Sub New()
        File.Delete(Record)
    End Sub

    ''' <summary>Starts the main window as Sub Main does; returns the messages it showed.</summary>
    Protected Function Start(ByRef main As MainForm) As List(Of String)
        main = New MainForm
        started.Add(main)
        Return Answer(AddressOf main.Show)
    End Function

    ''' <summary>Ends a main window, whose food panel lets go of the food file.</summary>
    Protected Sub Shut(ByVal main As MainForm)
        main.Dispose()
    End Sub

    ''' <summary>
    ''' Runs job; each message box it opens is closed and its text returned, each other modal
    ''' window is handed to dialog, which must close it.
    ''' </summary>
    Protected Function Answer(ByVal job As Action, Optional ByVal dialog As Action(Of Form) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Dim seen As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 20}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If Not f.Modal OrElse Not seen.Add(f) Then Continue For
                    ' Mono's message box keeps its text in this field.
                    Dim text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If text Is Nothing Then
                        dialog(f)
                    Else
                        texts.Add(CStr(text.GetValue(f)))
                        f.Close()
                    End If
                Next
            End Sub
        timer.Start()
        Try
            job()
        Finally
            timer.Dispose()
        End Try
        Return texts
    End Function

    ''' <summary>Writes a trial record whose start date is daysBack days before today.</summary>
    Protected Sub SetStart(ByVal daysBack As Integer)
        Call New MainForm().CheckDateFile(Nothing)
        Using w As New BinaryWriter(New FileStream(Record, FileMode.Open))
            w.Write(Now.Date.AddDays(-daysBack).ToString.PadRight(30))
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        started.ForEach(AddressOf Shut)
        File.WriteAllBytes(FoodFile, savedFood)
        If savedRecord Is Nothing Then File.Delete(Record) Else File.WriteAllBytes(Record, savedRecord)
    End Sub
End Class
