Namespace XMLSettings
    ''' <summary>
    ''' The languages the site offers; each has its texts in a file named after it (ENGLISH.xml).
    ''' </summary>
    Public Enum Languages
        ENGLISH
        RUSSIAN
        KOREAN
        PORTUGUESE
        GERMAN
        JAPANESE
        ITALIAN
        SPANISH
        CHINESE
        FRENCH
        POLISH
        TURKISH
    End Enum

    ''' <summary>
    ''' The texts of one language, read from a file of the form
    ''' &lt;Settings&gt;&lt;Item Key="KEY"&gt;text&lt;/Item&gt;...&lt;/Settings&gt;.
    ''' </summary>
    Public Class Settings

#Region "Parameters"
        Private _htItems As New Hashtable
#End Region
#Region "New"

        ''' <summary>
        ''' Opens New instance of class with no texts
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Opens new instance of class with the texts of this file. A key given twice keeps its
        ''' last text.
        ''' </summary>
        ''' <param name="fileName">path of the language XML file</param>
        Public Sub New(ByVal fileName As String)
            Dim doc As New XmlDocument
            doc.Load(fileName)
            For Each node As XmlNode In doc.SelectNodes("/Settings/Item")
                _htItems(node.Attributes("Key").Value) = node.InnerText
            Next
        End Sub
#End Region
#Region "Prop"

        ''' <summary>
        ''' Key to text. A key the file does not hold gives Nothing.
        ''' </summary>
        Public ReadOnly Property Items() As Hashtable
            Get
                Return _htItems
            End Get
        End Property
#End Region

    End Class
End Namespace
