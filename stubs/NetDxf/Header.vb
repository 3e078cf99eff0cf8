' Stand-in for netDxf (DXF writer library): the drawing variables, of which the add-in sets the file version.
Namespace Global.netDxf.Header

    ''' <summary>The DXF versions a drawing can be saved as ($ACADVER AC1018, AC1021, AC1024, AC1027).</summary>
    Public Enum DxfVersion
        AutoCad2004
        AutoCad2007
        AutoCad2010
        AutoCad2013
    End Enum

    ''' <summary>The drawing's header variables.</summary>
    Public Class HeaderVariables
        Private _acadVer As DxfVersion = DxfVersion.AutoCad2004

        Public Property AcadVer As DxfVersion
            Get
                Return _acadVer
            End Get
            Set(value As DxfVersion)
                If Not [Enum].IsDefined(GetType(DxfVersion), value) Then Throw New ArgumentOutOfRangeException(NameOf(value), "Unknown DXF version " & CInt(value) & ".")
                _acadVer = value
            End Set
        End Property

        Friend ReadOnly Property VersionCode As String
            Get
                Select Case _acadVer
                    Case DxfVersion.AutoCad2004 : Return "AC1018"
                    Case DxfVersion.AutoCad2007 : Return "AC1021"
                    Case DxfVersion.AutoCad2010 : Return "AC1024"
                    Case Else : Return "AC1027"
                End Select
            End Get
        End Property
    End Class

End Namespace
