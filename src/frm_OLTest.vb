' Lists the items of the default Outlook Contacts folder in a list box and diagnoses two known COM
' cast failures that can stop the listing. The Start button runs one of two routines, chosen by
' radio button, and both routines write only to ListBox1. ListContactItems checks each item's
' class before casting, so contact groups never reach a ContactItem cast. Check_E_NOINTERFACE
' casts every item to ContactItem on purpose and identifies the failure by matching the error
' description. Its handler uses On Error with Resume Next, so the scan continues after a
' recognised error and reports it instead of ending.
Imports Microsoft.Office.Interop

Public Class frm_OLTest

    ''' <summary>
    ''' WinForms and Outlook's COM objects need a single-threaded apartment, so the entry point is
    ''' marked STAThread.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(My.Forms.frm_OLTest)
    End Sub

    Private Sub frmOLTest_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' If neither radio button is checked, nothing runs and the list box keeps its previous
    ''' contents.
    ''' </summary>
    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click

        If rdbCheck_E_NOINTERFACE.Checked Then
            Check_E_NOINTERFACE() ' Find and show known "Contact read interruption"
        ElseIf rdbListContactItems.Checked Then
            ListContactItems() ' Display Outlook data in my Outlook account, all "Contact"-Items and "Contact Group"-Items   
        End If

    End Sub

    ''' <summary>
    ''' Shows each contact's full name and home phone and each contact group's name, followed by a
    ''' summary line with totals.
    ''' </summary>
    Sub ListContactItems()

        ' stUser and the two counters are declared outside Try so the Catch block can report how
        ' far the scan got before a failure.
        Dim stUser As String = ""
        Dim iOtherCount As Integer = 0
        Dim iSearch As Integer = 0
        Dim sTest As String = ""

        Try
            Dim myOlApp As Outlook.Application = CreateObject("Outlook.Application")
            Dim myNamespace As Outlook.NameSpace = myOlApp.GetNamespace("MAPI")
            myNamespace.Logon()

            Dim SearchFolder As Outlook.MAPIFolder = myNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
            Dim objitems As Outlook.Items = SearchFolder.Items()

            Dim myContact As Outlook.ContactItem
            Dim myDistList As Outlook.DistListItem

            Dim sNameNoEmail As String = ""
            Dim iComplete As Integer = 0

            ListBox1.Items.Clear()
            iComplete = objitems.Count
            ' Outlook Items collections are indexed from 1, so the loop runs 1..Count; an empty
            ' folder skips the loop and prints "Complete: 0   Searched: 0".
            For i = 1 To iComplete
                ' Class is read through late binding before any typed assignment, so a contact
                ' group is never cast to ContactItem and cannot raise the E_NOINTERFACE cast
                ' error.
                If objitems(i).class = Outlook.OlObjectClass.olContact Then
                    myContact = objitems(i)
                    If myContact.Class = Outlook.OlObjectClass.olContact Then
                        stUser = myContact.FullName
                        ' In VB, comparing a String with Nothing is also true for "", so contacts
                        ' with an empty full name are counted in Searched but not listed.
                        If myContact.FullName <> Nothing Then
                            iOtherCount += 1
                            ListBox1.Items.Add(myContact.FullName & " - " & myContact.HomeTelephoneNumber & "-" & objitems(i).class.ToString)
                        End If
                        ' Only contacts and contact groups increase iSearch, so other item classes
                        ' count in Complete but not in Searched; for example 7 contacts, 2 groups
                        ' and 1 other item give Complete 10, Searched 9.
                        iSearch += 1
                    End If 'If myContact.Class = Outlook.OlObjectClass.olContact Then
                ElseIf objitems(i).class = Outlook.OlObjectClass.olDistributionList Then
                    myDistList = objitems(i)
                    If myDistList.Class = Outlook.OlObjectClass.olDistributionList Then
                        stUser = myDistList.DLName
                        If myDistList.DLName <> Nothing Then
                            iOtherCount += 1
                            ListBox1.Items.Add(myDistList.DLName & "-" & objitems(i).class.ToString)
                        End If
                        iSearch += 1
                    End If 'If myDistList.Class = Outlook.OlObjectClass.olDistributionList Then
                End If
            Next

            ListBox1.Items.Add("========================================================")
            ListBox1.Items.Add("Complete: " & iComplete & "   Searched: " & iSearch)

        Catch objException As Exception

            ListBox1.Items.Add(objException.Message)
            ListBox1.Items.Add(sTest)
            ListBox1.Items.Add("User Update: " & stUser & " Other Count = " & iOtherCount & " Searched: " & iSearch)

        End Try

    End Sub

    ''' <summary>
    ''' Walks an Items collection through late binding without a typed cast, so contact groups can
    ''' be read as well; the ByRef counters let a caller see the progress.
    ''' </summary>
    Sub OLtest2(ByRef searchFolder As Outlook.Items, ByRef stUser As String, ByRef iOtherCount As Integer, ByRef iSearch As Integer)

        On Error GoTo outlookerror

        Dim bE_NOINTERFACE_Problem_exists As Boolean = False

        ' item is untyped, so Class, FullName and Subject are resolved at run time on whichever
        ' item class comes up.
        For Each item In searchFolder
            If item.Class = Outlook.OlObjectClass.olContact Then
                stUser = item.FullName
                If Not (item.FullName = Nothing) Then
                    iOtherCount += 1
                    ListBox1.Items.Add("Contact: " & item.FullName & " - " & item.Subject & " - " & item.HomeTelephoneNumber)
                End If
            Else

                If item.Class = Outlook.OlObjectClass.olDistributionList Then
                    ' Contact groups are labelled by Subject here, not by DLName as in
                    ' ListContactItems.
                    stUser = item.Subject
                    If Not (item.Subject = Nothing) Then
                        iOtherCount += 1
                        ListBox1.Items.Add("Contact Group: " & item.Subject)
                    End If
                End If
            End If

            ' Unlike ListContactItems, every item is counted, whatever its class.
            iSearch += 1
        Next

        Exit Sub

outlookerror:

        Select Case Err.Number

            ' VB maps an invalid cast to error 13; only the exact English or German description of
            ' the E_NOINTERFACE failure produces a message, and any other wording for error 13
            ' adds nothing here.
            Case 13

                Dim stErrDescription_E_NOINTERFACE_eng As String = "The COM object of the type ""System.__ComObject"" cannot be transformed into the interface type ""Microsoft.Office.Interop.Outlook._ContactItem"". This process could not be carried out, not carried out become could there the QueryInterface proclamation at the COM component for the interface with the IID ""{00063021-0000-0000-C000-000000000046}"" based on the following mistake: Interface does not support (exception of HRESULT:  0X80004002 (E_NOINTERFACE))."
                Dim stErrDescription_E_NOINTERFACE_ger As String = "Das COM-Objekt des Typs ""System.__ComObject"" kann nicht in den Schnittstellentyp ""Microsoft.Office.Interop.Outlook._ContactItem"" umgewandelt werden. Dieser Vorgang konnte nicht durchgeführt werden, da der QueryInterface-Aufruf an die COM-Komponente für die Schnittstelle mit der IID ""{00063021-0000-0000-C000-000000000046}"" aufgrund des folgenden Fehlers nicht durchgeführt werden konnte: Schnittstelle nicht unterstützt (Ausnahme von HRESULT: 0x80004002 (E_NOINTERFACE))."
                If Err.Description = stErrDescription_E_NOINTERFACE_eng Or Err.Description = stErrDescription_E_NOINTERFACE_ger Then
                    ListBox1.Items.Add("The COM object of the type ""System.__ComObject"" cannot be transformed into the interface type ""Microsoft.Office.Interop.Outlook._ContactItem"". This process could not be carried out, not carried out become could there the QueryInterface proclamation at the COM component for the interface with the IID ""{00063021-0000-0000-C000-000000000046}"" based on the following mistake: Interface does not support (exception of HRESULT:  0X80004002 (E_NOINTERFACE)).")
                    ListBox1.Items.Add("Resolution: Remove all 'Contact Groups' to resolve the problem.")
                End If

            Case Else
                ListBox1.Items.Add("Error Number     : " & Err.Number)
                ListBox1.Items.Add("Error Description: " & Err.Description)

        End Select

        ListBox1.Items.Add("User Update: " & stUser & " Other Count = " & iOtherCount & " Searched: " & iSearch)
        ' Resume Next continues at the statement after the failing one, so one bad item does not
        ' end the walk; the status line below is written once for each error.
        Resume Next

    End Sub

    ''' <summary>
    ''' Deliberately iterates with a typed ContactItem variable, so each item is cast, and
    ''' classifies any failure against known English and German error texts.
    ''' </summary>
    Sub Check_E_NOINTERFACE()

        Dim stUser As String = ""
        Dim iOtherCount As Integer = 0
        Dim iSearch As Integer = 0
        Dim sTest As String = ""

        Dim stErrDescription_E_NOINTERFACE_eng As String
        Dim stErrDescription_E_NOINTERFACE_ger As String
        Dim bE_NOINTERFACE_Problem_exists As Boolean = False
        ' The ElementNotFound texts belong to the cast of the Outlook application object, so that
        ' failure can occur as early as the CreateObject line, before any items are read.
        Dim stErrDescription_ElementNotFound_eng = "Unable to cast COM object of type 'Microsoft.Office.Interop.Outlook.ApplicationClass' to interface type 'Microsoft.Office.Interop.Outlook._Application'. This operation failed because the QueryInterface call on the COM component for the interface with IID '{00063001-0000-0000-C000-000000000046}' failed due to the following error: Element not found. (Exception from HRESULT: 0x8002802B (TYPE_E_ELEMENTNOTFOUND))."
        Dim stErrDescription_ElementNotFound_ger = "Das COM-Objekt des Typs ""Microsoft.Office.Interop.Outlook.ApplicationClass"" kann nicht in den Schnittstellentyp ""Microsoft.Office.Interop.Outlook._Application"" umgewandelt werden. Dieser Vorgang konnte nicht durchgeführt werden, da der QueryInterface-Aufruf an die COM-Komponente für die Schnittstelle mit der IID ""{00063001-0000-0000-C000-000000000046}"" aufgrund des folgenden Fehlers nicht durchgeführt werden konnte: Element nicht gefunden. (Ausnahme von HRESULT: 0x8002802B (TYPE_E_ELEMENTNOTFOUND))."
        Dim bElementNotFound_Problem_exists As Boolean = False

        stErrDescription_E_NOINTERFACE_eng = "The COM object of the type ""System.__ComObject"" cannot be transformed into the interface type ""Microsoft.Office.Interop.Outlook._ContactItem"". This process could not be carried out, not carried out become could there the QueryInterface proclamation at the COM component for the interface with the IID ""{00063021-0000-0000-C000-000000000046}"" based on the following mistake: Interface does not support (exception of HRESULT:  0X80004002 (E_NOINTERFACE))."
        stErrDescription_E_NOINTERFACE_ger = "Das COM-Objekt des Typs ""System.__ComObject"" kann nicht in den Schnittstellentyp ""Microsoft.Office.Interop.Outlook._ContactItem"" umgewandelt werden. Dieser Vorgang konnte nicht durchgeführt werden, da der QueryInterface-Aufruf an die COM-Komponente für die Schnittstelle mit der IID ""{00063021-0000-0000-C000-000000000046}"" aufgrund des folgenden Fehlers nicht durchgeführt werden konnte: Schnittstelle nicht unterstützt (Ausnahme von HRESULT: 0x80004002 (E_NOINTERFACE))."

        ' The handler is installed only after the text variables are assigned; the handler needs
        ' them, and the assignments themselves cannot raise an error.
        On Error GoTo outlookerror

        Dim objApp As Outlook.Application = CreateObject("Outlook.Application")
        Dim objNs As Outlook.NameSpace = objApp.GetNamespace("MAPI")
        objNs.Logon()

        Dim objFolder As Outlook.MAPIFolder = objNs.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
        Dim searchFolder As Outlook.Items = objFolder.Items

        Dim contact As Outlook.ContactItem

        Dim sNameNoEmail As String = ""
        Dim iCount As Integer = 0
        Dim iComplete As Integer = 0

        ListBox1.Items.Clear()
        iComplete = searchFolder.Count
        ' The For Each with a ContactItem variable casts every item, so a contact group triggers
        ' error 13 with the E_NOINTERFACE description, which jumps to outlookerror.
        For Each contact In searchFolder
            ' Items that are not contacts but still pass the cast are counted in iSearch and are
            ' not listed.
            If contact.Class = Outlook.OlObjectClass.olContact Then
                stUser = contact.FullName
                If Not contact.FullName = Nothing Then
                    iOtherCount += 1
                    ListBox1.Items.Add(contact.FullName & " - " & contact.HomeTelephoneNumber)
                End If
            End If
            iSearch += 1
        Next
        ListBox1.Items.Add("========================================================")
        ' The flags are set only in the handler; because the handler resumes into the loop, these
        ' lines run after every error and report "no problems" only for the kinds that never
        ' matched.
        If bE_NOINTERFACE_Problem_exists = False Then
            ListBox1.Items.Add("No problems were identified regarding: " & stErrDescription_E_NOINTERFACE_eng)
        End If
        If bElementNotFound_Problem_exists = False Then
            ListBox1.Items.Add("No problems were identified regarding: " & stErrDescription_ElementNotFound_eng)
        End If
        ListBox1.Items.Add("Complete: " & iComplete & "   Searched: " & iSearch)

        Exit Sub

outlookerror:

        Select Case Err.Number
            Case 13
                ' Description matching is exact, so an Outlook that reports in another language,
                ' or with different wording, falls through without setting either flag.
                If Err.Description = stErrDescription_E_NOINTERFACE_eng Or Err.Description = stErrDescription_E_NOINTERFACE_ger Then
                    ListBox1.Items.Add("A problem has been identified regarding: The COM object of the type ""System.__ComObject"" cannot be transformed into the interface type ""Microsoft.Office.Interop.Outlook._ContactItem"". This process could not be carried out, not carried out become could there the QueryInterface proclamation at the COM component for the interface with the IID ""{00063021-0000-0000-C000-000000000046}"" based on the following mistake: Interface does not support (exception of HRESULT:  0X80004002 (E_NOINTERFACE)).")
                    ListBox1.Items.Add("Resolution: Backup all 'Contact Groups' and then remove all 'Contact Groups' from default mail folder to resolve the problem.")
                    bE_NOINTERFACE_Problem_exists = True
                Else
                    ' A matched ElementNotFound error prints the English text and suggests
                    ' repairing the personal folder file with SCANPST.EXE.
                    If Err.Description = stErrDescription_ElementNotFound_eng Or Err.Description = stErrDescription_ElementNotFound_ger Then
                        ListBox1.Items.Add(stErrDescription_ElementNotFound_eng)
                        ListBox1.Items.Add("Resolution: Backup your ""Personal Folder"" file (it's a .PST file) and run SCANPST.EXE to repair the probably corrupted file.")
                        bElementNotFound_Problem_exists = True
                    End If
                End If

            ' Errors other than 13 are shown with their number and description and set no flag, so
            ' the "no problems" lines can still appear after them.
            Case Else
                ListBox1.Items.Add("Error Number     : " & Err.Number)
                ListBox1.Items.Add("Error Description: " & Err.Description)

        End Select

        ListBox1.Items.Add("User Update: " & stUser & " Other Count = " & iOtherCount & " Searched: " & iSearch)
        ' Resumes at the statement after the failure, which for a failed cast inside the loop
        ' continues the scan; the progress line above is written once for each handled error.
        Resume Next

    End Sub

End Class
