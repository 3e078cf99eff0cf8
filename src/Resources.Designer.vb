Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  Strongly typed access to the strings of Resources.resx.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ExcelPlanAddin.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property DateMetric_years() As String
            Get
                Return ResourceManager.GetString("DateMetric_years", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DateMetric_quarters() As String
            Get
                Return ResourceManager.GetString("DateMetric_quarters", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DateMetric_months() As String
            Get
                Return ResourceManager.GetString("DateMetric_months", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DateMetric_weeks() As String
            Get
                Return ResourceManager.GetString("DateMetric_weeks", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DateMetric_days() As String
            Get
                Return ResourceManager.GetString("DateMetric_days", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DateMetric_6hours() As String
            Get
                Return ResourceManager.GetString("DateMetric_6hours", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DateMetric_3hours() As String
            Get
                Return ResourceManager.GetString("DateMetric_3hours", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DateMetric_hours() As String
            Get
                Return ResourceManager.GetString("DateMetric_hours", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DateMetric_10minutes() As String
            Get
                Return ResourceManager.GetString("DateMetric_10minutes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DateMetric_minutes() As String
            Get
                Return ResourceManager.GetString("DateMetric_minutes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FONT_TAHOMA() As String
            Get
                Return ResourceManager.GetString("FONT_TAHOMA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DefaultLayoutName() As String
            Get
                Return ResourceManager.GetString("DefaultLayoutName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IndexOutOfBoundsException() As String
            Get
                Return ResourceManager.GetString("IndexOutOfBoundsException", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
