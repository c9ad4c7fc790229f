Namespace KR
''' <summary>
''' TextBox that can ignore all input, accept only numbers with Up/Down stepping, drive an
''' InputPanel on focus and capitalise a first letter.
''' </summary>
Public Class TextBoxPlus
    Inherits TextBox

    ' Propriétés personnalisées
    Private mLocked As Boolean
    Private mInputPanel As Microsoft.WindowsCE.Forms.InputPanel
    Private mSipDefined As Boolean
    Private mIcaps As Boolean
    Private mNumOnly As Boolean

    ' Verrouillage du contrôle
    Public Property Locked() As Boolean
        Get
            Return mLocked
        End Get
        Set(ByVal Value As Boolean)
            mLocked = Value
        End Set
    End Property

    ' Capture des key down
    ' et contrôles le déréglement du fait que les composants arrêtent de traiter
    ' ces événements sur la plateforme Smartphone
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim newVal As Single
        ' A locked box swallows keys here and in OnKeyPress, and skips the base handler in
        ' OnKeyUp.
        If mLocked Then
            e.Handled = True
        Else
            If Not mNumOnly Then
                MyBase.OnKeyDown(e)
            Else
                ' Sur la plateforme Smartphone, c'est la navigation avec l'axe qui est bizarre (Pas obligatoire sur PocketPC)
                If e.KeyCode = Keys.Up Then
                    Try
                        ' Up adds 1 to the numeric value: "2.5" becomes "3.5", and non-numeric
                        ' text counts as 0, giving "1". The result is written with a '.', which
                        ' Val reads in any culture.
                        Me.Text = (Val(Me.Text) + 1).ToString(System.Globalization.CultureInfo.InvariantCulture)
                        Me.SelectionStart = Me.Text.Length
                        e.Handled = True
                        Exit Sub
                    Catch
                    End Try
                End If
                If e.KeyCode = Keys.Down Then
                    Try
                        newVal = Val(Me.Text) - 1
                    Catch
                    End Try
                    ' Down never goes below 0, so "0.4" becomes "0".
                    If newVal < 0 Then newVal = 0
                    Me.Text = newVal.ToString(System.Globalization.CultureInfo.InvariantCulture)
                    Me.SelectionStart = Me.Text.Length
                    e.Handled = True
                    Exit Sub
                End If
                MyBase.OnKeyDown(e)
            End If
        End If
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If mLocked Then
            e.Handled = True
        Else
            If mNumOnly Then
                Dim keyCode As Integer
                keyCode = Asc(e.KeyChar) ' récupération du code ascii de la touche tappée
                ' Accepts '.' (46), digits 48–57 and backspace (8). Everything else is blocked.
                If (keyCode >= 46 And keyCode <= 57 And keyCode <> 47 Or keyCode = 8) Then ' pas / car ca correspond à la touche *
                    ' uniquement les valeurs numériques sont autorisées + la virgule + la touche supprimer
                    If (keyCode >= 48 And keyCode <= 57) Then ' touche numérique
                        e.Handled = False
                    ElseIf InStr(Me.Text, Chr(keyCode)) > 0 Then ' pas deux virgules
                        e.Handled = True
                    End If
                Else
                    e.Handled = True
                End If
            End If
            ' The base handler runs even for rejected keys, and it sees e.Handled.
            MyBase.OnKeyPress(e)
        End If
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        If mLocked Then
        Else
            MyBase.OnKeyUp(e)
        End If
    End Sub

    ' Activation du InputPanel
    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        If Not mLocked Then
            If mSipDefined Then
                Try
                    ' The panel only opens when InputPanel was assigned and dopid is 1. Errors are
                    ' swallowed.
                    If dopid = 1 Then
                        mInputPanel.Enabled = True
                    End If
                Catch ex As Exception
                End Try
            End If
        Else
            ' A locked box passes focus to its top-level control so it cannot keep the caret.
            Me.TopLevelControl.Focus()
        End If
        MyBase.OnGotFocus(e)
    End Sub

    ' Cache du InputPanel
    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        If Not mLocked Then
            If mSipDefined Then
                Try
                    If dopid = 1 Then
                        mInputPanel.Enabled = False
                    End If
                Catch ex As Exception
                End Try
            End If
        End If
        MyBase.OnLostFocus(e)
    End Sub

    Public Property InputPanel() As Microsoft.WindowsCE.Forms.InputPanel
        Get
            Return mInputPanel
        End Get
        Set(ByVal Value As Microsoft.WindowsCE.Forms.InputPanel)
            mInputPanel = Value
            ' Any assignment, even Nothing, marks the panel as defined.
            mSipDefined = True
        End Set
    End Property

    Public Property ICaps() As Boolean
        Get
            Return mIcaps
        End Get
        Set(ByVal Value As Boolean)
            mIcaps = Value
        End Set
    End Property

    Public Property NumOnly() As Boolean
        Get
            Return mNumOnly
        End Get
        Set(ByVal Value As Boolean)
            mNumOnly = Value
        End Set
    End Property

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)

        ' Met automatiquement la première lettre du premier mot en majuscule
        If mIcaps Then
            ' Only a single-character text is capitalised. Setting Text fires this handler again,
            ' but the text is already uppercase, so it settles.
            If Me.Text.Length = 1 Then
                Dim letter As String
                letter = Me.Text
                If Asc(letter) >= 41 And Asc(letter) <= 122 Then
                    Me.Text = letter.ToUpper
                    Me.SelectionStart = Me.Text.Length
                End If
            End If
        End If

        ' Appel au M.E.R.E.
        MyBase.OnTextChanged(e)
    End Sub


End Class
End Namespace
