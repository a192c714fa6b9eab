' Stand-in for Outlook and its interop assembly Microsoft.Office.Interop.Outlook. Outlook is a
' host program reached over COM and cannot run here. This holds only what the program calls: the
' default Contacts folder, whose items are read from the text file named by the environment
' variable OUTLOOK_CONTACTS, one item a line: class number, tab, name, tab, home phone.

Public Enum OlDefaultFolders
    olFolderContacts = 10
End Enum

Public Enum OlObjectClass
    olContact = 40
    olDistributionList = 69
End Enum

<ProgId("Outlook.Application")>
Public Class Application

    Public Function GetNamespace(Type As String) As [NameSpace]
        Return New [NameSpace]()
    End Function

End Class

Public Class [NameSpace]

    Public Sub Logon()
    End Sub

    Public Function GetDefaultFolder(FolderType As OlDefaultFolders) As MAPIFolder
        Return New MAPIFolder()
    End Function

End Class

Public Class MAPIFolder

    ''' <summary>
    ''' The file is read anew each time, so an edit shows at the next read.
    ''' </summary>
    Public ReadOnly Property Items As Items
        Get
            Dim list As New ArrayList()
            For Each line In File.ReadAllLines(Environment.GetEnvironmentVariable("OUTLOOK_CONTACTS"))
                Dim fields = line.Split(ControlChars.Tab)
                Dim itemClass = CInt(fields(0))
                Dim name = If(fields.Length > 1, fields(1), "")
                Select Case itemClass
                    Case OlObjectClass.olContact
                        list.Add(New ContactItem With {.FullName = name, .HomeTelephoneNumber = If(fields.Length > 2, fields(2), "")})
                    Case OlObjectClass.olDistributionList
                        list.Add(New DistListItem With {.DLName = name})
                    Case Else
                        list.Add(New OtherItem(itemClass, name))
                End Select
            Next
            Return New Items(list)
        End Get
    End Property

End Class

Public Class Items
    Implements IEnumerable

    Private ReadOnly list As ArrayList

    Friend Sub New(list As ArrayList)
        Me.list = list
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return list.Count
        End Get
    End Property

    ''' <summary>
    ''' Counted from 1, as in Outlook.
    ''' </summary>
    Default Public ReadOnly Property Item(Index As Object) As Object
        Get
            Return list(CInt(Index) - 1)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return list.GetEnumerator()
    End Function

End Class

''' <summary>
''' Class gives the class number, as Outlook's late-bound property does.
''' </summary>
Public Class ContactItem

    Public ReadOnly Property [Class] As Integer = OlObjectClass.olContact
    Public Property FullName As String
    Public Property HomeTelephoneNumber As String

    Public ReadOnly Property Subject As String
        Get
            Return FullName
        End Get
    End Property

End Class

Public Class DistListItem

    Public ReadOnly Property [Class] As Integer = OlObjectClass.olDistributionList
    Public Property DLName As String

    Public ReadOnly Property Subject As String
        Get
            Return DLName
        End Get
    End Property

End Class

''' <summary>
''' Any other item of the folder, neither contact nor contact group.
''' </summary>
Public Class OtherItem

    Public ReadOnly Property [Class] As Integer
    Public ReadOnly Property Subject As String

    Friend Sub New([Class] As Integer, Subject As String)
        Me.Class = [Class]
        Me.Subject = Subject
    End Sub

End Class
