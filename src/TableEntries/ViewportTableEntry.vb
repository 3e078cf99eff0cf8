' Stores a viewport table entry's view geometry on top of TableObject. The view center and snap
' base point are 2D vectors, and the view direction and target point are 3D vectors. Each is held
' in a private field and exposed through a paired get and set method.
Imports ExcelPlanAddin
Imports netDxf.Tables

Namespace Global.TableEntries
    Partial Friend Class ViewportTableEntry
        Inherits TableObject

        ''' <summary>
        ''' Each field is read and written only through its Get/Set pair below, with no checking or
        ''' conversion.
        ''' </summary>
        Private viewCenter As netDxf.Vector2
        Private snapBasePoint As netDxf.Vector2
        Private viewDirection As netDxf.Vector3
        Private targetPoint As netDxf.Vector3

        ''' <summary>
        ''' Builds a new entry on every access, so changes to one Default result never reach
        ''' another.
        ''' </summary>
        Friend Shared ReadOnly Property [Default]() As ViewportTableEntry
            Get
                Return New ViewportTableEntry("")
            End Get
        End Property

        Public Function GetViewCenter() As netDxf.Vector2
            Return viewCenter
        End Function

        Public Sub SetViewCenter(ByVal value As netDxf.Vector2)
            viewCenter = value
        End Sub

        Public Function GetSnapBasePoint() As netDxf.Vector2
            Return snapBasePoint
        End Function

        Public Sub SetSnapBasePoint(ByVal value As netDxf.Vector2)
            snapBasePoint = value
        End Sub

        Public Function GetViewDirection() As netDxf.Vector3
            Return viewDirection
        End Function

        Public Sub SetViewDirection(ByVal value As netDxf.Vector3)
            viewDirection = value
        End Sub

        Public Function GetTargetPoint() As netDxf.Vector3
            Return targetPoint
        End Function

        Public Sub SetTargetPoint(ByVal value As netDxf.Vector3)
            targetPoint = value
        End Sub
    End Class
End Namespace
