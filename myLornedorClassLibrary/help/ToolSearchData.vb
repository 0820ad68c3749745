Namespace help
    ''' <summary>
    ''' What the tool search page keeps in the session for the tool details page.
    ''' </summary>
    Public Class ToolSearchData

#Region "Parameters"
        Private _strFamilyValue As String
#End Region
#Region "New"

        ''' <summary>
        ''' Opens New instance of class
        ''' </summary>
        Public Sub New()
        End Sub
#End Region
#Region "Prop"

        ''' <summary>
        ''' The chosen family's ToolsFamily_Id, as text.
        ''' </summary>
        Public Property FamilyValue() As String
            Get
                Return _strFamilyValue
            End Get
            Set(ByVal Value As String)
                _strFamilyValue = Value
            End Set
        End Property
#End Region

    End Class
End Namespace
