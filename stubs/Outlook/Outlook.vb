' A plain stand-in for Outlook, which these machines lack. It holds only what CSV2VCF's
' RetrieveFromOutlook calls: CreateObject("Outlook.Application") finds Application by its ProgId,
' and the Contacts folder holds the contacts of the tab-separated file named in OUTLOOK_CONTACTS.

<System.Runtime.InteropServices.ProgId("Outlook.Application")> _
Public Class Application

    Public Function GetNameSpace(ByVal Type As String) As [NameSpace]
        Return New [NameSpace]
    End Function

    Public Sub Quit()
    End Sub

End Class

Public Class [NameSpace]

    ''' <summary>
    ''' Gives the Contacts folder (olFolderContacts is 10), read from the file named in the
    ''' environment variable OUTLOOK_CONTACTS. Its first row names ContactItem properties, and
    ''' each further row is one contact. With the variable unset the folder is empty.
    ''' </summary>
    Public Function GetDefaultFolder(ByVal FolderType As Integer) As MAPIFolder
        Dim objFolder As New MAPIFolder
        Dim strFile As String = Environment.GetEnvironmentVariable("OUTLOOK_CONTACTS")
        If String.IsNullOrEmpty(strFile) Then
            Return objFolder
        End If
        Dim arrLines() As String = System.IO.File.ReadAllLines(strFile)
        Dim arrNames() As String = arrLines(0).Split(vbTab)
        For intLine As Integer = 1 To arrLines.Length - 1
            If arrLines(intLine).Length > 0 Then
                Dim objItem As New ContactItem
                Dim arrValues() As String = arrLines(intLine).Split(vbTab)
                For intField As Integer = 0 To Math.Min(arrNames.Length, arrValues.Length) - 1
                    GetType(ContactItem).GetProperty(arrNames(intField).Trim).SetValue(objItem, arrValues(intField))
                Next
                objFolder.Items.Add(objItem)
            End If
        Next
        Return objFolder
    End Function

End Class

Public Class MAPIFolder

    Public ReadOnly Property Items As New List(Of ContactItem)

End Class

''' <summary>
''' A contact. A field that is not set is an empty string, as Outlook gives it.
''' </summary>
Public Class ContactItem
    Public Property FirstName As String = ""
    Public Property LastName As String = ""
    Public Property CompanyName As String = ""
    Public Property Email1Address As String = ""
    Public Property Email1AddressType As String = ""
    Public Property Email1DisplayName As String = ""
    Public Property HomeTelephoneNumber As String = ""
    Public Property Home2TelephoneNumber As String = ""
    Public Property MobileTelephoneNumber As String = ""
    Public Property BusinessTelephoneNumber As String = ""
    Public Property Business2TelephoneNumber As String = ""
    Public Property HomeAddress As String = ""
    Public Property HomeAddressStreet As String = ""
    Public Property HomeAddressCity As String = ""
    Public Property HomeAddressState As String = ""
    Public Property HomeAddressPostalCode As String = ""
    Public Property HomeAddressCountry As String = ""
    Public Property BusinessAddress As String = ""
    Public Property BusinessAddressStreet As String = ""
    Public Property BusinessAddressCity As String = ""
    Public Property BusinessAddressState As String = ""
    Public Property BusinessAddressPostalCode As String = ""
    Public Property BusinessAddressCountry As String = ""
End Class
