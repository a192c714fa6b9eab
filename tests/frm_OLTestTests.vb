''' <summary>
''' Drives the form as a user does: an option chosen, Start clicked, the list read. The form and
''' OUTLOOK_CONTACTS are shared, so all tests stay in this one class and run one at a time.
''' </summary>
Public Class frm_OLTestTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of this class for each test and disposes it afterwards, so every
    ''' test gets its own empty temp file and a freshly shown form.
    ''' </summary>
    Private ReadOnly contactsFile As String = Path.GetTempFileName()
    Private ReadOnly form As New frm_OLTest()

    Public Sub New()
        ' The Outlook stub reads the file named by this variable on every Items read, so this
        ' points the form at this test's file.
        Environment.SetEnvironmentVariable("OUTLOOK_CONTACTS", contactsFile)
        ' PerformClick only raises Click on a button that can be selected, which needs the form
        ' shown.
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        File.Delete(contactsFile)
    End Sub

    ''' <summary>
    ''' The file is written before the click because the stub rereads it at each Items read;
    ''' controls are found by name in form.Controls, so they must sit directly on the form.
    ''' </summary>
    Private Function Start(radioButton As String, ParamArray contacts As String()) As String()
        File.WriteAllLines(contactsFile, contacts)
        CType(form.Controls(radioButton), RadioButton).Checked = True
        CType(form.Controls("btnStart"), Button).PerformClick()
        Return ListLines()
    End Function

    Private Function ListLines() As String()
        Return CType(form.Controls("ListBox1"), ListBox).Items.Cast(Of String).ToArray()
    End Function

    ''' <summary>
    ''' One line of the contacts file: class number, tab, name, tab, home phone.
    ''' </summary>
    Private Shared Function Item(itemClass As Integer, name As String, Optional phone As String = "") As String
        ' An empty phone still leaves a trailing tab, and the stub then reads the phone as "".
        Return itemClass & vbTab & name & vbTab & phone
    End Function

    ''' <summary>
    ''' The separator line expected between the listed items and the summary: 56 "=" characters.
    ''' </summary>
    Private Shared ReadOnly Rule As String = New String("="c, 56)

    <Fact>
    Public Sub ListShowsNamedContactsAndGroupsThenCountsEveryItem()
        ' The nameless contact and the class-43 item are expected to be left out of the list,
        ' while Complete still counts all five lines.
        Dim lines = Start("rdbListContactItems", Item(40, "Anna Berg", "040 1"), Item(69, "Family"), Item(40, "", "089 3"),
                          Item(43, "Notes"), Item(40, "Carl Diaz", "030 2"))
        Assert.Equal({"Anna Berg - 040 1-40", "Family-69", "Carl Diaz - 030 2-40", Rule, "Complete: 5   Searched: 4"}, lines)
    End Sub

    <Fact>
    Public Sub CheckOnContactsOnlyFindsNoProblem()
        Dim lines = Start("rdbCheck_E_NOINTERFACE", Item(40, "Anna Berg", "040 1"), Item(40, "Carl Diaz", "030 2"))
        Assert.Equal({"Anna Berg - 040 1", "Carl Diaz - 030 2", Rule}, lines.Take(3))
        ' Only the start of the two lines after the separator is pinned down.
        Assert.All(lines.Skip(3).Take(2), Sub(line) Assert.StartsWith("No problems were identified regarding: ", line))
        Assert.Equal({"Complete: 2   Searched: 2"}, lines.Skip(5))
    End Sub

    <Fact>
    Public Sub OLtest2ListsContactsAndGroupsAndCountsIntoItsArguments()
        File.WriteAllLines(contactsFile, {Item(40, "Anna Berg", "040 1"), Item(69, "Family"), Item(43, "Notes")})
        Dim items As Outlook.Items = CType(CreateObject("Outlook.Application"), Outlook.Application).GetNamespace("MAPI") _
            .GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts).Items
        Dim stUser As String = ""
        Dim iOtherCount As Integer = 0
        Dim iSearch As Integer = 0
        ' The test expects this call to write back into the three variables passed in.
        form.OLtest2(items, stUser, iOtherCount, iSearch)
        Assert.Equal({"Contact: Anna Berg - Anna Berg - 040 1", "Contact Group: Family"}, ListLines())
        Assert.Equal(("Family", 2, 3), (stUser, iOtherCount, iSearch))
    End Sub

    <Fact>
    Public Sub CheckStopsReadingAtAGroupAndStillEndsWithTheSummary()
        Dim lines = Start("rdbCheck_E_NOINTERFACE", Item(40, "Anna Berg", "040 1"), Item(69, "Family"), Item(40, "Carl Diaz", "030 2"))
        Assert.Equal({"Anna Berg - 040 1", "User Update: Anna Berg Other Count = 1 Searched: 1", Rule}, lines.Take(3))
        Assert.Equal("Complete: 3   Searched: 1", lines.Last())
    End Sub

    <Fact>
    Public Sub ListShowsTheErrorWhenTheContactsFileIsMissing()
        ' With no file at this path, the test expects the read error, with the path in its
        ' message, on the first list line.
        Dim missing = contactsFile & ".missing"
        Environment.SetEnvironmentVariable("OUTLOOK_CONTACTS", missing)
        CType(form.Controls("btnStart"), Button).PerformClick()
        Dim lines = ListLines()
        Assert.Contains(missing, lines.First())
        Assert.Equal("User Update:  Other Count = 0 Searched: 0", lines.Last())
    End Sub

End Class
