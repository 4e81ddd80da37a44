' Declares the properties an implementer exposes for creating or importing a plan: finish and
' cancel flags, create and import choices, census year, comments, and lists and XML documents for
' standard, user-defined and imported variables.
Imports System.Collections
Imports System.Xml
Public Interface IPlanFactoryProps
    Property WizCanceled() As Boolean
    Property WizFinished() As Boolean
    Property SubmissionFileName() As String
    Property StdFields() As ArrayList
    Property CreateNew() As Boolean
    Property [Internal]() As Boolean
    Property ImportPlan() As Boolean
    Property UserDefVarNames() As ArrayList
    Property UserDefVarFormula() As ArrayList
    Property CensusYear() As String
    Property UserVarsXMLDOM() As XmlDocument
    Property ImportPlansXML() As XmlDocument
    Property Comments() As String
    Property ImportFormat() As Short
    Property CreatePlanOption() As Short
    Property ImportIndexes() As ArrayList
End Interface
