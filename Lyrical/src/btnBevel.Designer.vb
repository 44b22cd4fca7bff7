Partial Class btnBevel
    Inherits System.Windows.Forms.Button

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        Catch ex As Exception
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        _Enabled = MyBase.Enabled
        _Text = MyBase.Text
        _Font = MyBase.Font
        _Backcolor = MyBase.BackColor
        ' A press and release is what raises Click, since OnMouseUp raises it only with this set.
        _UseMouseDown = True
        AddHandler MyBase.SizeChanged, AddressOf Me.SizeChanged
        AddHandler MyBase.EnabledChanged, AddressOf Me.EnabledChanged
        AddHandler MyBase.LocationChanged, AddressOf Me.LocationChanged
        isInit = True
    End Sub

End Class
