Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports Microsoft.WindowsCE.Forms

Module Module1


    'globals used in several classes
    Friend ModNames(8) As String
    Friend CatNames() As String
    Friend CatIDs() As Integer
    Friend CatIcons() As Integer
    Friend ModIndex As Integer
    Friend LastMod As Integer
    Friend swaped As Integer
    Friend EXPLevel As Integer
    Friend RegFlg As Integer
    Friend dopid As Integer
    Friend BImagedata As ImageList
    Friend FoodPicsData As ImageList
    Friend FoodPicsSMData As ImageList
    Friend inpobject As InputPanel
    Friend MasterHelpIcon As PictureBox

    ''' <summary>
    ''' Filled in by CreateProcess. The field order must stay Process, Thread, ProcessID, ThreadID
    ''' to match the native layout.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Class ProcessInfo
        Public Process As Integer   'Pointer to Process Handle
        Public Thread As Integer    'Pointer to Thread Handle
        Public ProcessID As Integer 'Process ID
        Public ThreadID As Integer  'Thread ID
    End Class

    Private Declare Function CreateProcess Lib "coredll.Dll" (ByVal strImageName As String, ByVal strCmdLine As String, ByVal pProcessAttributes As IntPtr, ByVal pThreadAttributes As IntPtr, ByVal bInheritsHandle As Integer, ByVal dwCreationFlags As Integer, ByVal pEnvironment As IntPtr, ByVal pCurrentDir As IntPtr, ByVal bArray() As Byte, ByVal oProc As ProcessInfo) As Integer
    Private Declare Function CloseHandle Lib "coredll.Dll" (ByVal hObject As Integer) As Integer

    Friend Sub showinp()
        'show input panel
        If dopid = 0 Then Exit Sub
        Try
            If Not inpobject.Enabled Then
                'inputpanel activate
                inpobject.Enabled = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Friend Sub hideinp()
        'hide input panel
        If dopid = 0 Then Exit Sub
        Try
            If inpobject.Enabled Then
                'inputpanel deactivate
                inpobject.Enabled = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Examples: 0.0005 and any negative give "0", 0.456 gives ".46" with no leading zero, 3.14
    ''' gives "3.1", 42.7 gives "43".
    ''' </summary>
    Friend Function cvtdisplay(ByVal tval As Single) As String
        'Return value in disp units during entry
        If tval < 0.001 Then
            Return "0"
        ElseIf tval < 1 Then
            Return Format(tval, ".##")
        ElseIf tval < 10 Then
            Return Format(tval, "0.#")
        End If
        Return Format(tval, "0.")
    End Function


    ''' <summary>
    ''' tpath goes to iexplore.exe as its command line. The result of CreateProcess is ignored and
    ''' the call returns without waiting; the process and thread handles it hands back are closed.
    ''' </summary>
    Friend Sub runie(ByVal tpath As String)
        'run a program without waiting

        'these are the ref structures
        Dim oProc As New ProcessInfo()

        'run the program
        CreateProcess("iexplore.exe", tpath _
                , IntPtr.Zero, IntPtr.Zero, _
                0, 0, IntPtr.Zero, IntPtr.Zero, _
                New Byte(128) {}, oProc)
        CloseHandle(oProc.Process)
        CloseHandle(oProc.Thread)
    End Sub

    ''' <summary>
    ''' tfile is the program and targ its command line. A failed start is not reported to the
    ''' caller.
    ''' </summary>
    Friend Sub runprog(ByVal tfile As String, ByVal targ As String)
        'run a program without waiting

        'these are the ref structures
        Dim oProc As New ProcessInfo()

        'run the program
        CreateProcess(tfile, targ _
                , IntPtr.Zero, IntPtr.Zero, _
                0, 0, IntPtr.Zero, IntPtr.Zero, _
                New Byte(128) {}, oProc)
        CloseHandle(oProc.Process)
        CloseHandle(oProc.Thread)
    End Sub

    Friend Function apppath() As String
        'return path that program is located in - for relative references
        Dim strPathName As String
        ' Location is the full path of the running executable. GetDirectoryName strips the file
        ' name and leaves its folder.
        strPathName = [Assembly].GetExecutingAssembly().Location
        strPathName = System.IO.Path.GetDirectoryName(strPathName)
        Return (strPathName)
    End Function


    ''' <summary>
    ''' Any exception from the check counts as an invalid key.
    ''' </summary>
    Friend Function CheckReg(ByVal key As String) As Boolean
        Dim prodcode(55) As Byte
        '56-byte product code: PRODUCT_CODE_PLACEHOLDER
        Try
            Return InTheHand.Registration.Check(prodcode, key)
        Catch
            Return False   'keycode bad
        End Try
    End Function


    Friend Function GetFile(ByVal Filename As String) As String

        'simple function as a substitute for system.io.getfile
        'to return an absolute file, less any path information
        'basically same function as VBA junk Dir command
        'can be used on non-PPC machines to test path parsing without
        'inheriting CF device libraries

        Dim Pos As Integer
        Dim Fields() As String

        ' An empty name returns "", and a name without a backslash is returned unchanged.
        If Filename.Length = 0 Then
            Return ("")

        Else
            Pos = InStr(Filename, "\")
            If Pos = 0 Then
                Return (Filename)
            Else
                ' Everything after the last backslash is returned: "\Windows\a.wav" gives "a.wav",
                ' and a trailing backslash gives "".
                Fields = Filename.Split("\"c)
                Return (Fields(Fields.GetUpperBound(0)))
            End If
        End If

    End Function

    Public Class Sound

        'class to contain sub to play wav sound file
        Private Declare Function PlaySoundW Lib "coredll.dll" (ByVal lpszName As String, ByVal hModule As Integer, ByVal dwFlags As Integer) As Integer

        ''' <summary>
        ''' With flags 0 the call plays synchronously, so it blocks until the sound ends. The result
        ''' is not checked.
        ''' </summary>
        Public Shared Sub Play(ByVal FileName As String)
            'must be a wav file
            Sound.PlaySoundW(FileName, 0, 0)
        End Sub

    End Class


    ''' <summary>
    ''' Calls SipShowIM directly, so unlike showinp and hideinp it ignores dopid and inpobject.
    ''' </summary>
    Public Class Sip

        'class to contain subs to show and hide input panel
        <DllImport("coredll.dll", EntryPoint:="SipShowIM")> _
        Private Shared Function SipShowIM(ByVal i As SIPStatus) As Integer
        End Function

        Public Shared Sub Show()
            SipShowIM(SIPStatus.SIPF_ON)
        End Sub

        Public Shared Sub Hide()
            SipShowIM(SIPStatus.SIPF_OFF)
        End Sub

        Private Enum SIPStatus As Integer
            SIPF_OFF = 0 'The SIP (or keyboard) is turned off and hidden.
            SIPF_ON = 1  'The SIP (or keyboard) is turned on and visible.
            'There are more status codes (See SDK), but we only
            'need two here.
        End Enum

    End Class

End Module
