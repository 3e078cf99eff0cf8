''' <summary>
''' Drop-down list that lets the user pick a line dash style from five fixed text entries, using
''' owner-draw mode with a 16-pixel item height. The constructor records each instance in a shared
''' list of weak references, fills the items from the label array, then sets the defaults. The
''' chosen style lives in m_Selectedline: the Selectedline setter maps a style to a list index
''' through SetLinestyleByID, and the SelectedIndexChanged handler maps the index back to a style.
''' The pen, brush and font created during construction are released when the control is disposed.
''' </summary>
Public Class LineStyleComboBox
    ''' <summary>
    ''' Shared by every instance and locked while adding; weak references let controls be collected
    ''' while still listed.
    ''' </summary>
    Private Shared cmbColl As New List(Of WeakReference)
    Private pn As Pen
    Private rctTmp As Rectangle
    Private fntTmp As Font
    Dim likList As String()
    Protected m_Selectedline As Drawing2D.DashStyle
    Dim m_SelectedLineTmp As Drawing2D.DashStyle
    Dim solBrushTmp As SolidBrush
    Dim v As PointF
    <System.Diagnostics.DebuggerNonUserCode()> _
    Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        Container.Add(Me)
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> _
    Sub New()

        SyncLock cmbColl
            cmbColl.Add(New WeakReference(Me))
        End SyncLock

        ' The order of these labels fixes the mapping that both SetLinestyleByID and
        ' cmb1_SelectedIndexChanged use: 0 Solid, 1 Dash, 2 Dot, 3 DashDot, 4 DashDotDot.
        Me.likList = {"Solide Linie", "Gestrichelte Linie", "gepunktete Linie", "Strich-Punkt", "Strich-Punkt-Punkt"}
        InitializeComponent()
        ' Relies on likList being assigned above, since it adds that array as the items.
        Reloadlinestyles()

        m_Selectedline = Drawing2D.DashStyle.Solid
        solBrushTmp = New SolidBrush(ForeColor)
        pn = New Pen(Color.Black)
        fntTmp = New Font("MS Sans Serif", 9)
        MyBase.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        MyBase.ItemHeight = 16
        MyBase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        AddHandler Me.MeasureItem, AddressOf cmb1_MeasureItem
        AddHandler Me.SelectedIndexChanged, AddressOf Me.cmb1_SelectedIndexChanged
        AddHandler Me.Disposed, AddressOf Me.cmb1_Disposed
    End Sub
    Public Property Selectedline() As Drawing2D.DashStyle
        Get
            Return m_Selectedline
        End Get
        Set(ByVal value As Drawing2D.DashStyle)
            m_Selectedline = value
            ' Setting SelectedIndex raises SelectedIndexChanged, which writes the same style back
            ' into m_Selectedline. A style with no entry, such as Custom, leaves the index
            ' unchanged, so the field holds Custom while the list still shows the previous item.
            SetLinestyleByID(m_Selectedline)
            Invalidate()
        End Set
    End Property
    Public Sub Reloadlinestyles()
        ' Clearing first means repeated calls still leave exactly five items, but the current
        ' selection is lost.
        MyBase.Items.Clear()
        Try
            MyBase.Items.AddRange(likList)
        Catch exp As Exception
            MessageBox.Show(exp.Message)
        End Try

    End Sub
    Private Sub SetLinestyleByID(ByVal id As Drawing2D.DashStyle)
        If id = Drawing2D.DashStyle.Solid Then
            MyBase.SelectedIndex = 0
        End If
        If id = Drawing2D.DashStyle.Dash Then
            MyBase.SelectedIndex = 1
        End If
        If id = Drawing2D.DashStyle.Dot Then
            MyBase.SelectedIndex = 2
        End If
        If id = Drawing2D.DashStyle.DashDot Then
            MyBase.SelectedIndex = 3
        End If
        If id = Drawing2D.DashStyle.DashDotDot Then
            MyBase.SelectedIndex = 4
        End If
    End Sub
    Private Sub cmb1_MeasureItem(ByVal sender As Object, ByVal e As MeasureItemEventArgs) Handles Me.MeasureItem
        e.ItemHeight = 16
    End Sub
    Private Sub cmb1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SelectedIndexChanged
        ' Any other index, such as -1 when nothing is selected, leaves m_Selectedline as it was.
        Select Case SelectedIndex
            Case 0
                m_Selectedline = Drawing2D.DashStyle.Solid
            Case 1
                m_Selectedline = Drawing2D.DashStyle.Dash
            Case 2
                m_Selectedline = Drawing2D.DashStyle.Dot
            Case 3
                m_Selectedline = Drawing2D.DashStyle.DashDot
            Case 4
                m_Selectedline = Drawing2D.DashStyle.DashDotDot
        End Select
    End Sub
    Private Sub cmb1_Disposed(ByVal sender As Object, ByVal e As EventArgs)
        solBrushTmp.Dispose()
        pn.Dispose()
        fntTmp.Dispose()
    End Sub

End Class
