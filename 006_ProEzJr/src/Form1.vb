' A Windows Forms panel that reads and writes named variables on the "#WinGP" target through the
' ProEasy library, one value per button click. The constructor initializes the library once before
' Main shows the form. Each read handler sizes a buffer, calls the typed ReadDevice function and
' shows element 0 in its text box. Each write handler parses its text box into element 0 and calls
' the matching WriteDevice function. A nonzero return code becomes a message box via
' EasyLoadErrorMessageEx, and exceptions are caught and shown the same way.
Imports ProEasyDotNet
Imports System.Text

Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Dim errorCode As Integer
        Dim errorMessage As String
        ' Only a zero code counts as success; on any other code the message is shown but
        ' construction continues, so the form still opens.
        errorCode = ProEasy.EasyInit()
        If errorCode <> 0 Then
            'can't init device.
            ProEasy.EasyLoadErrorMessageEx(errorCode, errorMessage)
            MsgBox(errorMessage)
        End If

    End Sub

    ''' <summary>
    ''' The main entry point for the application.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        ' Application.Run starts the message loop on this form and returns only when it closes.
        Application.Run(New Form1())
    End Sub

    Private Sub ReadBit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadBit.Click
        Dim bitBuffer() As Short
        Dim bitLength As Short = 1      ' read 1 bit
        Dim errorCode As Integer
        Dim errorMessage As String

        Try

            ' VB array bounds are inclusive, so ReDim (1) gives two elements (0 and 1); only
            ' element 0 is requested through bitLength = 1 and used.
            ReDim bitBuffer(1)
            ' Element type and function match: Short for bits and words, Integer for 32-bit,
            ' Single for float, Double for double.
            errorCode = ProEasy.ReadDeviceBit("#WinGP", "Buf_Bit", bitBuffer, bitLength)
            If errorCode <> 0 Then
                ProEasy.EasyLoadErrorMessageEx(errorCode, errorMessage)
                MsgBox(errorMessage)
            End If

            ' This line runs whether or not the code was zero; after a failure it shows whatever
            ' element 0 then holds, which is 0 if the call left it untouched since ReDim.
            Buf_Bit.Text = bitBuffer(0)

        Catch exp As Exception
            MsgBox(exp.Message)
        End Try

    End Sub

    Private Sub Read16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Read16.Click
        Dim bufferLength As Short = 1       'read 1 word
        Dim buffer() As Short
        Dim errorCode As Integer
        Dim errorMessage As String

        Try
            ReDim buffer(1)
            errorCode = ProEasy.ReadDevice16("#WinGP", "Buf_16", buffer, bufferLength)
            If errorCode <> 0 Then
                ProEasy.EasyLoadErrorMessageEx(errorCode, errorMessage)
                MsgBox(errorMessage)
            End If
            ' The Short is implicitly converted to text for display, as in the other read
            ' handlers.
            Buf_16.Text = buffer(0)

        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub

    Private Sub Read32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Read32.Click
        Dim bufferLength As Short = 1      'read 1 dword
        Dim buffer() As Integer
        Dim errorCode As Integer
        Dim errorMessage As String

        Try
            ReDim buffer(1)
            ' An Integer array supplies the 32-bit element this call fills.
            errorCode = ProEasy.ReadDevice32("#WinGP", "Buf_32", buffer, bufferLength)
            If errorCode <> 0 Then
                ProEasy.EasyLoadErrorMessageEx(errorCode, errorMessage)
                MsgBox(errorMessage)
            End If

            Buf_32.Text = buffer(0)

        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub

    Private Sub ReadFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadFloat.Click
        Dim bufferLength As Short = 1      'read 1 dword
        Dim buffer() As Single
        Dim errorCode As Integer
        Dim errorMessage As String

        Try
            ReDim buffer(1)
            errorCode = ProEasy.ReadDeviceFloat("#WinGP", "Buf_Float", buffer, bufferLength)
            If errorCode <> 0 Then
                ProEasy.EasyLoadErrorMessageEx(errorCode, errorMessage)
                MsgBox(errorMessage)
            End If

            ' The Single is formatted with its own precision, so a value may show fewer digits
            ' than a Double would.
            Buf_Float.Text = buffer(0)

        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub

    Private Sub ReadDouble_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadDouble.Click
        Dim bufferLength As Short = 1      'read 1 double
        Dim buffer() As Double
        Dim errorCode As Integer
        Dim errorMessage As String

        Try
            ReDim buffer(1)
            errorCode = ProEasy.ReadDeviceDouble("#WinGP", "Buf_Double", buffer, bufferLength)
            If errorCode <> 0 Then
                ProEasy.EasyLoadErrorMessageEx(errorCode, errorMessage)
                MsgBox(errorMessage)
            End If

            Buf_Double.Text = buffer(0)

        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub

    Private Sub ReadStr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadStr.Click
        Dim bufferLength As Short = 10
        Dim buffer As StringBuilder
        Dim errorCode As Integer
        Dim errorMessage As String

        Try
            ' The builder's capacity is set to the same 10 passed as bufferLength below.
            buffer = New StringBuilder(bufferLength)
            errorCode = ProEasy.ReadDeviceStr("#WinGP", "Buf_Str", buffer, bufferLength)
            If errorCode <> 0 Then
                ProEasy.EasyLoadErrorMessageEx(errorCode, errorMessage)
                MsgBox(errorMessage)
            End If

            ' Whatever text the builder holds after the call is shown, including after a nonzero
            ' code.
            Buf_Str.Text = buffer.ToString()

        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub

    Private Sub WriteBit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WriteBit.Click
        Dim bufferLength As Short = 1      'write 1 bit
        Dim buffer() As Short
        Dim errorCode As Integer
        Dim errorMessage As String

        Try

            ReDim buffer(1)
            ' Val parses the leading numeric part and yields 0 for text with none, e.g. "1abc"
            ' gives 1 and "abc" gives 0. The Double result is then narrowed to Short: "1.5" rounds
            ' to 2, while "40000" is out of range and throws OverflowException, which the Catch
            ' below reports.
            buffer(0) = Val(WBuf_Bit.Text)

            errorCode = ProEasy.WriteDeviceBit("#WinGP", "Buf_Bit", buffer, bufferLength)
            If errorCode <> 0 Then
                ProEasy.EasyLoadErrorMessageEx(errorCode, errorMessage)
                MsgBox(errorMessage)
            End If

        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub

    Private Sub Write16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Write16.Click
        Dim bufferLength As Short = 1       'write 1 word
        Dim buffer() As Short
        Dim errorCode As Integer
        Dim errorMessage As String

        Try
            ReDim buffer(1)
            ' Same conversion as the bit write: Val's Double is narrowed to Short, so values
            ' outside -32768 to 32767 throw and are reported by the Catch.
            buffer(0) = Val(WBuf_16.Text)

            errorCode = ProEasy.WriteDevice16("#WinGP", "Buf_16", buffer, bufferLength)
            If errorCode <> 0 Then
                ProEasy.EasyLoadErrorMessageEx(errorCode, errorMessage)
                MsgBox(errorMessage)
            End If

        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub

    Private Sub Write32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Write32.Click
        Dim bufferLength As Short = 1       'write 1 dword
        Dim buffer() As Integer
        Dim errorCode As Integer
        Dim errorMessage As String

        Try
            ReDim buffer(1)
            ' Narrowing to Integer uses banker's rounding, so "2.5" stores 2 and "3.5" stores 4.
            buffer(0) = Val(WBuf_32.Text)

            errorCode = ProEasy.WriteDevice32("#WinGP", "Buf_32", buffer, bufferLength)
            If errorCode <> 0 Then
                ProEasy.EasyLoadErrorMessageEx(errorCode, errorMessage)
                MsgBox(errorMessage)
            End If

        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub

    Private Sub WriteFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WriteFloat.Click
        Dim bufferLength As Short = 1       'write 1 dword
        Dim buffer() As Single
        Dim errorCode As Integer
        Dim errorMessage As String

        Try
            ReDim buffer(1)
            ' Val returns a Double, and storing it in a Single drops precision, e.g. "3.14159265"
            ' is stored with only about 7 significant digits.
            buffer(0) = Val(WBuf_Float.Text)

            errorCode = ProEasy.WriteDeviceFloat("#WinGP", "Buf_Float", buffer, bufferLength)
            If errorCode <> 0 Then
                ProEasy.EasyLoadErrorMessageEx(errorCode, errorMessage)
                MsgBox(errorMessage)
            End If

        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub

    Private Sub WriteDouble_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WriteDouble.Click
        Dim bufferLength As Short = 1       'write 1 double
        Dim buffer() As Double
        Dim errorCode As Integer
        Dim errorMessage As String

        Try
            ReDim buffer(1)
            ' Val already returns a Double, so no narrowing happens here.
            buffer(0) = Val(WBuf_Double.Text)

            errorCode = ProEasy.WriteDeviceDouble("#WinGP", "Buf_Double", buffer, bufferLength)
            If errorCode <> 0 Then
                ProEasy.EasyLoadErrorMessageEx(errorCode, errorMessage)
                MsgBox(errorMessage)
            End If

        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub

    Private Sub WriteString_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WriteString.Click
        ' The length is fixed at 10 and does not depend on how long the text box contents are.
        Dim bufferLength As Short = 10      'write 10 length string
        Dim buffer As String
        Dim errorCode As Integer
        Dim errorMessage As String

        Try
            buffer = WBuf_Str.Text
            ' The text is passed as a plain String along with the fixed length of 10.
            errorCode = ProEasy.WriteDeviceStr("#WinGP", "Buf_Str", buffer, bufferLength)
            If errorCode <> 0 Then
                ProEasy.EasyLoadErrorMessageEx(errorCode, errorMessage)
                MsgBox(errorMessage)
            End If

        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' An empty handler: clicking the tab page does nothing.
    ''' </summary>
    Private Sub TabPage2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage2.Click

    End Sub
End Class
