Imports Csla

Namespace Security
''' <summary>
''' This is an editable CSLA list of AccessRule children. It adds no members of its own.
''' </summary>
Public Class AccessRules
    Inherits BusinessListBase(Of AccessRules, AccessRule)
End Class
End Namespace
