' Runs the main window of a Windows CE program that hosts a USDAFull control and tracks whether
' the program is in demo or registered mode. On load it reads a small binary settings file,
' creating it on first run. From that file it decides whether the control is shown, whether
' clipboard copies are allowed and whether the automatic keypad option is on. The file holds a
' padded date string, a padded key string and a 16-bit flag at fixed offsets, so every reader and
' writer here depends on the same layout. Menu handlers open help pages, show the About dialog and
' store a new key, and the control's copy event becomes a window message to a hidden text box.
Imports Microsoft.WindowsCE.Forms
Imports System
Imports System.IO
Namespace KR
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Public Declare Function GetFocus Lib "coredll.dll" () As System.IntPtr
    ''' <summary>
    ''' Standard Windows edit-control message numbers; only WM_COPY and WM_CUT are used below,
    ''' combined into one value.
    ''' </summary>
    Public Const WM_CUT As Integer = &H300
    Public Const WM_COPY As Integer = &H301
    Public Const WM_PASTE As Integer = &H302
    Public Const WM_CLEAR As Integer = &H303
    Public Const WM_UNDO As Integer = &H304
    Private m_msg As Message
    ''' <summary>
    ''' Entry point: the message loop lasts as long as this MainForm stays open.
    ''' </summary>
    Shared Sub Main()
        Application.Run(New MainForm)
    End Sub 'Main
    Friend WithEvents USDAFl As USDAFull
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dopid = 1
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        RegFlg = 0
        inpobject = InputPanel1
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        USDAFl = New USDAFull
        USDAFl.Visible = False
        Me.Controls.Add(USDAFl)
        Dim tst As String
        Dim tregval As String
        ' CheckRegdat must run before ReadPID because it creates the settings file when it is
        ' missing or unreadable, and that new file holds the flag value 1. RegFlg becomes 1 only
        ' for the exact text "Registered", and the control is shown for any status except "Demo
        ' Expired".
        tst = CheckRegdat(tregval)
        If tst <> "Registered" Then
            MsgBox(tst)
        End If
        If tst <> "Demo Expired" Then
            USDAFl.Visible = True
        End If
        If tst = "Registered" Then
            RegFlg = 1
        End If
        ' ReadPID returns 0 when the file cannot be read, which leaves the keypad option
        ' unchecked.
        dopid = ReadPID()
        If dopid = 1 Then
            AutoKeyPad.Checked = True
        Else
            AutoKeyPad.Checked = False
        End If
        GC.Collect()
        System.Windows.Forms.Cursor.Current = Cursors.Default
        ' m_msg keeps ClipBox's own window handle for every later copy. The box is hidden and
        ' cannot take focus, so GetFocus would give some other window.
        ClipBox.Focus()
        m_msg = Message.Create(ClipBox.Handle, 0, IntPtr.Zero, IntPtr.Zero)
    End Sub
    Private Sub MainForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
    End Sub
    Private Sub MIUnload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MIUnload.Click
        Application.Exit()
    End Sub
    ''' <summary>
    ''' Builds a file URL to a page in the folder apppath$ returns and hands it to runie.
    ''' </summary>
    Private Sub MenuItem15_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem15.Click
        runie("file://" & apppath$() & "\Nutrients.htm")
    End Sub
    Private Sub MIAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIAbout.Click
        Dim pabout As New About
        Dim tregval As String
        Dim tst As String = CheckRegdat(tregval)
        pabout.DemoLab.Text = tst
        pabout.ShowDialog()
        pabout.Dispose()
    End Sub
    Private Sub MIRegister_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIRegister.Click
        Dim pabout As New About
        pabout.Panel2.Visible = True
        Dim tregval As String
        Dim ot As New InTheHand.Owner
        pabout.RegName.Text = ot.Name
        Dim tst As String = CheckRegdat(tregval)
        pabout.DemoLab.Text = tst
        pabout.KeyBox.Text = tregval
        pabout.Text = "Register"
        pabout.ShowDialog()
        If pabout.DialogResult = System.Windows.Forms.DialogResult.OK Then
            If CheckReg(pabout.KeyBox.Text) Then
                RegFlg = 1
                tregval = pabout.KeyBox.Text
                WriteReg(tregval)
                MsgBox("Registration Successful")
                USDAFl.Visible = True
            Else
                ' A rejected key is still saved, so the next CheckRegdat passes it back and the
                ' dialog shows it again in KeyBox.
                RegFlg = 0
                tregval = pabout.KeyBox.Text
                WriteReg(tregval)
                MsgBox("Registration UnSuccessful")
            End If
        End If
        pabout.Dispose()
    End Sub
    Private Sub MenuItem2_Click_1(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim query As String
        Dim ir As Integer = USDAFl.countRecords
        USDAFl.WriteRecord(ir + 1, "", Now.Date, 0, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12)
        USDAFl.WriteRecord(ir + 2, "", "", 0, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12)
        Dim dp As String
        Dim dr As Short
        USDAFl.ReadRecord(ir, dp, query, dr)
    End Sub
    ''' <summary>
    ''' Returns one of three status strings and passes the stored key out through tregval. Example:
    ''' a stored date 10 days ago with a rejected key gives lapdays 10, which is not over 15, so the
    ''' result is "Demo, 5 Days Left". At 16 days the result is "Demo Expired". Math.Abs makes a
    ''' stored date in the future count the same way.
    ''' </summary>
    Public Function CheckRegdat(ByRef tregval As String) As String
        Dim trdat As String
        Dim mD8 As Date = CheckDateFile(trdat)
        tregval = trdat
        If CheckReg(trdat) Then
            CheckRegdat = "Registered"
        Else
            Dim lapdays As Long = Math.Abs(DateDiff(DateInterval.Day, mD8.Date, Now.Date))
            Dim trstrike As Integer = lapdays.ToString
            If trstrike > 15 Then
                CheckRegdat = "Demo Expired"
            Else
                CheckRegdat = "Demo, " & (15 - trstrike.ToString).ToString & " Days Left"
            End If
        End If
    End Function
    ''' <summary>
    ''' Saves the new state at once so the next start reads it back through ReadPID.
    ''' </summary>
    Private Sub AutoKeyPad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AutoKeyPad.Click
        If AutoKeyPad.Checked Then
            AutoKeyPad.Checked = False
            dopid = 0
        Else
            AutoKeyPad.Checked = True
            dopid = 1
        End If
        WritePID(dopid)
    End Sub
    ''' <summary>
    ''' BinaryWriter puts a length prefix before each string. For single-byte characters, the
    ''' 30-character date therefore takes 1 + 30 bytes from offset 0, the key starts at 31 and takes
    ''' 1 + 20 bytes, and the flag sits at 31 + 21 = 52. Padding to 20 keeps the key field at that
    ''' length, and any I/O error is swallowed.
    ''' </summary>
    Public Sub WriteReg(ByVal treg As String)
        Try
            Dim objfilestream As New FileStream("\windows\winnah1.dll", FileMode.Open)
            Dim objbinwriter As New BinaryWriter(objfilestream)
            Dim trec As String
            objbinwriter.BaseStream.Seek(31, SeekOrigin.Begin)
            trec = treg
            objbinwriter.Write(trec.PadRight(20, " "))
            objbinwriter.Close()
            objfilestream.Close()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Overwrites only the two-byte flag at offset 52; errors are ignored.
    ''' </summary>
    Public Sub WritePID(ByVal tpid As Int16)
        Try
            Dim objfilestream As New FileStream("\windows\winnah1.dll", FileMode.Open)
            Dim objbinwriter As New BinaryWriter(objfilestream)
            objbinwriter.BaseStream.Seek(52, SeekOrigin.Begin)
            objbinwriter.Write(tpid)
            objbinwriter.Close()
            objfilestream.Close()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' On any error the function ends without an assignment and returns 0.
    ''' </summary>
    Public Function ReadPID() As Int16
        Try
            Dim objfilestream As New FileStream("\windows\winnah1.dll", FileMode.Open)
            Dim objbinreader As New BinaryReader(objfilestream)
            objbinreader.BaseStream.Seek(52, SeekOrigin.Begin)
            ReadPID = objbinreader.ReadInt16
            objbinreader.Close()
            objfilestream.Close()
        Catch
        End Try
    End Function
    ''' <summary>
    ''' Reads the stored date and key from the start of the file. If opening, reading or converting
    ''' the date fails, the file is recreated with FileMode.Create and filled with today's date, a
    ''' blank key and the flag 1. It is then read back, so the returned date is today.
    ''' </summary>
    Public Function CheckDateFile(ByRef treg As String) As Date
        Dim ir As Short = 1
        CheckDateFile = Now
        Try
            Dim objfilestream As New FileStream("\windows\winnah1.dll", FileMode.Open)
            Dim objbinreader As New BinaryReader(objfilestream)
            objbinreader.BaseStream.Seek(0, SeekOrigin.Begin)
            Dim trec As String
            trec = objbinreader.ReadString.TrimEnd
            treg = objbinreader.ReadString.TrimEnd
            objbinreader.Close()
            objfilestream.Close()
            CheckDateFile = CDate(trec)
        Catch
            Dim objfilestream As New FileStream("\windows\winnah1.dll", FileMode.Create)
            Dim objbinreader As New BinaryReader(objfilestream)
            Dim objbinwriter As New BinaryWriter(objfilestream)
            Dim trec As String
            ' CheckDateFile was set to Now before the Try, so this writes today's date.
            trec = CheckDateFile.Date.ToString
            ' A file just created with FileMode.Create is empty, so its end is offset 0.
            objbinwriter.BaseStream.Seek(0, SeekOrigin.End)
            objbinwriter.Write(trec.PadRight(30, " "))
            trec = ""
            objbinwriter.Write(trec.PadRight(20, " "))
            objbinwriter.Write(ir)
            ' The reader shares the writer's stream, so seeking back to 0 rereads the date and key
            ' just written.
            objbinreader.BaseStream.Seek(0, SeekOrigin.Begin)
            trec = objbinreader.ReadString.TrimEnd
            CheckDateFile = CDate(trec)
            treg = objbinreader.ReadString.TrimEnd
            objbinwriter.Flush()
            objbinreader.Close()
            objbinwriter.Close()
            objfilestream.Close()
        End Try
    End Function
    ''' <summary>
    ''' Copies only when registered. The text goes into ClipBox and is selected, then a message is
    ''' sent to ClipBox's handle so the box itself places the selection on the clipboard.
    ''' </summary>
    Public Sub USDAFl_doClipCopy(ByVal dat As String) Handles USDAFl.doClipCopy
        If RegFlg = 0 Then
            MsgBox("Clipboard operation not available in demo version." & vbCrLf & vbCrLf & "Conatact www.nutrisoft.example to register")
            Exit Sub
        End If
        ClipBox.Focus()
        ClipBox.Text = dat
        ClipBox.SelectAll()
        ' &H301 Or &H300 is &H301, so the message sent is WM_COPY.
        m_msg.Msg = WM_COPY Or WM_CUT
        MessageWindow.SendMessage(m_msg)
    End Sub
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        runie("file://" & apppath$() & "\main.htm")
    End Sub
End Class
End Namespace
