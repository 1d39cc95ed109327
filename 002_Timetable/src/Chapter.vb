Imports System.Xml
Imports System.Xml.Serialization


<XmlRoot("Chapter")>
Public Class Chapter

    ' The chapter's name
    <XmlAttribute("Title")>
    Public title As String
    <XmlAttribute("Assign")>
    Public assign As DateTime
    <XmlAttribute("Subject")>
    Public subject As String
    ''' <summary>
    ''' XmlSerializer writes a Char as its numeric code, so this attribute holds a number, not a
    ''' letter.
    ''' </summary>
    <XmlAttribute("Complete")>
    Public complete As Char = "O"c
    <XmlAttribute("Revised")>
    Public revised As Char = "O"c
    <XmlAttribute("HoursNeeded")>
    Public HoursNeeded As Integer

    ' Empty constructor needed for serialization
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Complete and revised start as "O" (not done), as the rows show them.
    ''' </summary>
    Public Sub New(title As String, assign As DateTime, subject As String)

        Me.title = title
        Me.assign = assign
        Me.subject = subject
        HoursNeeded = 0
    End Sub


End Class
