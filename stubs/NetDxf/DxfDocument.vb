' Stand-in for netDxf (DXF writer library): the drawing document, which collects entities and saves them
' as an ASCII DXF file (see DxfWriter.vb).
Imports System.Collections.Generic
Imports netDxf.Entities
Imports netDxf.Header

Namespace Global.netDxf

    ''' <summary>A drawing: its header variables and the model-space entities added to it.</summary>
    Public Class DxfDocument
        Private ReadOnly _header As New HeaderVariables
        Friend ReadOnly Entities As New List(Of EntityObject)

        Public ReadOnly Property DrawingVariables As HeaderVariables
            Get
                Return _header
            End Get
        End Property

        Public Sub AddEntity(entity As EntityObject)
            If entity Is Nothing Then Throw New ArgumentNullException(NameOf(entity))
            If Entities.Contains(entity) Then Throw New ArgumentException("The entity is already in the document.", NameOf(entity))
            Entities.Add(entity)
        End Sub

        ''' <summary>Writes the drawing to file as DXF of the version in DrawingVariables.AcadVer.</summary>
        Public Sub Save(file As String, isBinary As Boolean)
            If isBinary Then Throw New NotSupportedException("Binary DXF is not written here; save as ASCII DXF.")
            Dim writer As New DxfWriter(Me)
            writer.Write(file)
        End Sub
    End Class

End Namespace
