' A text box that filters keystrokes and checks its contents according to a chosen input mode.
' KeyPress does the filtering: the letters mode blocks digits, and the numeric mode allows only
' digits, backspace, enter, minus and the decimal point, rewriting Text itself for minus and the
' point. The email and date modes are checked only when focus leaves, only while RaiseE is on, and
' a failure shows a message box. The fields kata and letak are scratch state shared by the handler
' and the validators, refilled from Text on each use.
Imports System.ComponentModel


<ToolboxBitmap(GetType(TextBox))> _
Public Class TextBoxPlus
#Region "DECLARATIONS"
    Public Enum TipeInputan
        semua = 0
        angka
        huruf
        Email
        Tanggal
    End Enum

    ''' <summary>
    ''' Starts as semua (0), so no filtering happens until Type is set.
    ''' </summary>
    Private tipe As TipeInputan
    Private Negatif, Desimal, RaiseEvents As Boolean
    Private letak As Integer
    Private kata As String


#End Region

#Region "INITIALIZE COMPONENT"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

#Region "PUBLIC PROPERTIES/VARIABLES"

    <Category("Plus"), _
   Description("Validation of Input Type. Alphabetic and Numeric restric input, while EmailAddress and Date only raise events on invalid input")> _
  Public Property Type() As TipeInputan
        Get
            Return tipe
        End Get
        Set(ByVal Value As TipeInputan)

            ' Only the five named values are copied. An integer cast to any other value leaves
            ' tipe unchanged.
            Select Case Value
                Case TipeInputan.semua
                    tipe = TipeInputan.semua
                Case TipeInputan.angka
                    tipe = TipeInputan.angka
                Case TipeInputan.huruf
                    tipe = TipeInputan.huruf
                Case TipeInputan.Email
                    tipe = TipeInputan.Email
                Case TipeInputan.Tanggal
                    tipe = TipeInputan.Tanggal
            End Select
        End Set
    End Property

    <Category("Plus"), _
    Description("Indicates wheter or not toraise events on invalid data. Only works with: EmailAddress and Date Input Types")> _
    Public Property RaiseE() As Boolean
        Get

            Return RaiseEvents
        End Get
        Set(ByVal Value As Boolean)

            RaiseEvents = Value

        End Set
    End Property

    <Category("Plus"), _
    Description("Indicates whether the minus sign is permitted with Numeric Input Type")> _
    Public Property AllowN() As Boolean
        Get
            Return Negatif
        End Get
        Set(ByVal Value As Boolean)

            Negatif = Value
        End Set
    End Property

    <Category("Plus"), _
    Description("Indicates whether the decimal sign is permitted with Numeric Input Type")> _
    Public Property AllowDec() As Boolean
        Get

            Return Desimal
        End Get
        Set(ByVal Value As Boolean)
            Desimal = Value

        End Set
    End Property


#End Region

#Region "PRIVATE SUBROUTINES AND FUNCTIONS"
    ''' <summary>
    ''' True for ASCII '0' to '9'. Any other character reaches the end with no Return, so the
    ''' function yields False by default.
    ''' </summary>
    Private Function IsDigit(ByVal alfa As String) As Boolean

        If Asc(alfa) >= 48 And Asc(alfa) <= 57 Then
            Return True

        Else

        End If
    End Function

    Private Sub TextBoxPlus_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        If RaiseEvents Then
            ' Email and date checks are exclusive. Any other mode does nothing on focus loss.
            If tipe = TextBoxPlus.TipeInputan.Email Then
                If Not Emailvld() Then
                    MessageBox.Show("Invalid Email")
                    Exit Sub
                End If
            ElseIf tipe = TextBoxPlus.TipeInputan.Tanggal Then
                If Not tglvalid() Then
                    MessageBox.Show("Invalid Date")
                End If

            End If
        End If
    End Sub



    Private Sub TextBoxPlus_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' The letters mode only rejects digits, so punctuation and symbols still pass.
        If tipe = TextBoxPlus.TipeInputan.huruf Then
            If IsDigit(e.KeyChar) Then
                e.Handled = True

            End If

        End If


        If tipe = TextBoxPlus.TipeInputan.angka Then

            ' c_angka admits '-', '.', the digits, backspace and enter. Anything else is swallowed
            ' below.
            If c_angka(e.KeyChar) Then
                kata = Text
                letak = kata.Length

                ' Minus toggles the sign wherever the caret is, and the key itself is never
                ' inserted. Typing it on "12" gives "-12" with the caret at 3; typing it again
                ' gives "12" with the caret at 2.
                If e.KeyChar = "-" Then
                    'minus
                    If Not Negatif Then
                        e.Handled = True
                    Else
                        If kata.StartsWith("-") Then
                            Text = kata.Substring(1)
                            SelectionStart = letak - 1
                            e.Handled = True

                        Else

                            Text = "-" + kata
                            SelectionStart = letak + 1
                            e.Handled = True

                        End If


                    End If
                ElseIf e.KeyChar = "." Then
                    'titik decimal

                    If Not Desimal Then
                        e.Handled = True

                    Else
                        ' Covers empty text and text that is exactly "." by replacing it with
                        ' "0.". For empty text the caret lands at 2, after the point.
                        If letak = 0 Or (kata.StartsWith(".") And letak = 1) Then
                            Text = "0."
                            SelectionStart = letak + 2
                            e.Handled = True

                        Else
                            ' InStr returns the point's position, and any nonzero result counts as
                            ' True, so a second point is dropped.
                            If InStr(kata, ".") Then
                                e.Handled = True
                            Else

                                ' Adds two zeros and selects them so the next digits overwrite
                                ' them. For "12" the text becomes "12.00" with "00" selected
                                ' (start 3, length 2).
                                Text = kata & ".00"
                                [Select](letak + 1, 2)
                                e.Handled = True

                            End If


                        End If


                    End If
                End If

            Else
                e.Handled = True

            End If

        End If

    End Sub

    Private Function tglvalid() As Boolean
        kata = Text

        ' IsDate decides by the current culture's date parsing.
        If Not IsDate(kata) Then

            Return False

        Else
            Return True

        End If
    End Function

    Private Function Emailvld() As Boolean

        kata = Me.Text
        Dim j As Integer = 0
        Dim i, k As Integer
        Dim flag As Boolean = False

        ' Scans until the first '@'. Dots before it are passed over without counting.
        Do While Not flag And j < kata.Length
            If kata(j) = "@" Or kata(j) = "." Then
                If kata(j) <> "." Then
                    k = k + 1
                    For i = j To kata.Length - 1
                        If kata(i) = "." Then
                            k = k + 1

                        End If
                    Next
                    flag = True

                End If
            End If
            j = j + 1
        Loop
        If k <= 1 Then
            Return False
        Else
            Return True
        End If
    End Function


    Private Function c_angka(ByVal angka As String) As Boolean
        ' And binds tighter than Or, so the 45 to 57 range (excluding 47, the slash) is tested as
        ' one group, then backspace (8) or enter (13) is allowed on top of it.
        If Asc(angka) >= 45 And Asc(angka) <= 57 And Asc(angka) <> 47 Or Asc(angka) = 8 Or Asc(angka) = 13 Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region


End Class
