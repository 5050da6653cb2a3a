' Stand-in for the Office shared library's interop assembly (Office, namespace Microsoft.Office.Core):
' only the shape type the Excel stand-in's Shapes.AddShape takes.
Namespace Microsoft.Office.Core
    Public Enum MsoAutoShapeType
        msoShapeRoundedRectangle = 5
    End Enum
End Namespace
