Imports System.ComponentModel

''' <summary>
''' One page of a Wizard. Standard pages draw a header band with Title, Description and
''' PageHeaderImage (or the wizard's HeaderImage); Welcome and Finish pages draw the wizard's
''' WelcomeImage down their left side; Custom pages draw nothing but their own controls.
''' </summary>
Public Class WizardPage
    Inherits System.Windows.Forms.Panel

    Private Const HeaderHeight As Integer = 64
    Private Const WelcomeWidth As Integer = 164

    Private _style As WizardPageStyle = WizardPageStyle.Standard
    Private _title As String = String.Empty
    Private _description As String = String.Empty
    Private _pageHeaderImage As Image

    Public Sub New()
        Me.SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Public Property Style() As WizardPageStyle
        Get
            Return _style
        End Get
        Set(ByVal value As WizardPageStyle)
            _style = value
            Invalidate()
        End Set
    End Property

    Public Property Title() As String
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            _title = If(value, String.Empty)
            Invalidate()
        End Set
    End Property

    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            _description = If(value, String.Empty)
            Invalidate()
        End Set
    End Property

    Public Property PageHeaderImage() As Image
        Get
            Return _pageHeaderImage
        End Get
        Set(ByVal value As Image)
            _pageHeaderImage = value
            Invalidate()
        End Set
    End Property

    Private ReadOnly Property OwnerWizard() As Wizard
        Get
            Return TryCast(Me.Parent, Wizard)
        End Get
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        Select Case _style
            Case WizardPageStyle.Standard
                Dim header As New Rectangle(0, 0, Me.Width, HeaderHeight)
                g.FillRectangle(SystemBrushes.Window, header)
                g.DrawLine(SystemPens.ControlDark, 0, HeaderHeight - 1, Me.Width, HeaderHeight - 1)
                Dim image As Image = _pageHeaderImage
                If image Is Nothing AndAlso OwnerWizard IsNot Nothing Then
                    image = OwnerWizard.HeaderImage
                End If
                Dim textRight As Integer = Me.Width - 8
                If image IsNot Nothing Then
                    Dim side As Integer = HeaderHeight - 16
                    g.DrawImage(image, New Rectangle(Me.Width - side - 8, 8, side, side))
                    textRight -= side + 8
                End If
                Using titleFont As New Font(Me.Font, FontStyle.Bold)
                    TextRenderer.DrawText(g, _title, titleFont, New Rectangle(16, 10, textRight - 16, 18),
                                          SystemColors.WindowText, TextFormatFlags.EndEllipsis)
                End Using
                TextRenderer.DrawText(g, _description, Me.Font, New Rectangle(32, 30, textRight - 32, HeaderHeight - 32),
                                      SystemColors.WindowText, TextFormatFlags.WordBreak Or TextFormatFlags.EndEllipsis)
            Case WizardPageStyle.Welcome, WizardPageStyle.Finish
                Dim side As New Rectangle(0, 0, WelcomeWidth, Me.Height)
                Dim image As Image = If(OwnerWizard IsNot Nothing, OwnerWizard.WelcomeImage, Nothing)
                If image IsNot Nothing Then
                    g.DrawImage(image, side)
                End If
                If _title.Length > 0 Then
                    Using titleFont As New Font(Me.Font.FontFamily, 12.0!, FontStyle.Bold)
                        TextRenderer.DrawText(g, _title, titleFont, New Rectangle(WelcomeWidth + 16, 16, Me.Width - WelcomeWidth - 32, 48),
                                              SystemColors.WindowText, TextFormatFlags.WordBreak)
                    End Using
                End If
                If _description.Length > 0 Then
                    TextRenderer.DrawText(g, _description, Me.Font, New Rectangle(WelcomeWidth + 16, 72, Me.Width - WelcomeWidth - 32, Me.Height - 88),
                                          SystemColors.WindowText, TextFormatFlags.WordBreak)
                End If
        End Select
    End Sub

End Class
