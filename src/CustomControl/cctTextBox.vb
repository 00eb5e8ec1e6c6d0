Namespace CustomControl

    ''' <summary>
    ''' The entry field of the screens: it shows clrGotFocus while it has the focus and refuses
    ''' typed characters by BlackList and WhiteList (an empty list refuses nothing).
    ''' clrError, FormatString, MaxFigure and StyleMode are kept as the designer sets them.
    ''' </summary>
    Public Class cctTextBox
        Inherits System.Windows.Forms.TextBox

        Private m_clrBackColor As Color

        Public Property BlackList As String = ""
        Public Property WhiteList As String = ""
        Public Property clrError As Color
        Public Property clrGotFocus As Color
        Public Property FormatString As String = ""
        Public Property MaxFigure As Integer
        Public Property StyleMode As Integer

        Public Property Value() As String
            Get
                Return Me.Text
            End Get
            Set(ByVal value As String)
                Me.Text = value
            End Set
        End Property

        Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
            m_clrBackColor = Me.BackColor
            Me.BackColor = clrGotFocus
            MyBase.OnEnter(e)
        End Sub

        Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
            Me.BackColor = m_clrBackColor
            MyBase.OnLeave(e)
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If Not Char.IsControl(e.KeyChar) Then
                If BlackList.IndexOf(e.KeyChar) >= 0 Then e.Handled = True
                If WhiteList.Length > 0 AndAlso WhiteList.IndexOf(e.KeyChar) < 0 Then e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub

    End Class
End Namespace
