' Reads and rewrites the online-database entries of a preference file under the shared application
' path, and looks up localized strings in an XML language file by element id. Each saved
' connection is a group of "dbN.field" keys in the "onlinedb" section with a matching "dbN" key in
' "onlinedataset"; the listing method builds a table from these groups, the data-view method
' queries one N, and deletion clears one group and renumbers the others. LanguageFileWithPath must
' be set before deletion or the data view, because both reload the shared xmlLngFile from it. Most
' errors become empty results, but load and delete failures are shown through DIException.
#Region "Imports"
Imports DI5_INIFile
Imports System.Xml
#End Region

Public Class Utility
    Public Shared xmlLngFile As XmlDocument
    Public Shared PREF_FILENAME As String = "Pref.xml"
    Public Shared SYS_FILENAME As String = "DI5UI.xml"
    Public Shared AppliationPath As String = "C:\-- Projects --\DevInfo 5.0 - VS 2005\bin\DevInfo 5.0"
    Public Shared LanguageFileWithPath As String = String.Empty
    Public Shared ShowSqlServerOnly As Boolean = False
    Public Shared DataAdminPath As String = "C:\DevInfo\DevInfo 5.0 Data Admin"
    Public Shared RTL As Boolean = False

    ''' <summary>
    ''' On any load failure, such as a missing file or malformed XML, the message is shown and an
    ''' empty document is returned, so callers never receive Nothing.
    ''' </summary>
    Public Shared Function GetLanguageFile(ByVal fileNameWPath As String) As XmlDocument
        Dim xmlFile As XmlDocument
        Try
            xmlFile = New XmlDocument
            xmlFile.Load(fileNameWPath)
        Catch ex As Exception
            DIException.throwException(ex)
            xmlFile = New XmlDocument
        End Try
        Return xmlFile
    End Function

    ''' <summary>
    ''' For a Specified xml File and Key Strings Value is Returned 
    ''' </summary>
    Public Shared Function GetLanguageString(ByVal xmlFile As XmlDocument, ByVal key As String) As String
        Dim strString As String = String.Empty
        Try
            ' The key is upper-cased first, so file ids must be upper case to match. A null
            ' document, or an element without a "value" attribute, throws and is caught below,
            ' giving the empty string.
            If (Not xmlFile.GetElementById(key.ToUpper) Is Nothing) Then
                strString = xmlFile.GetElementById(key.ToUpper).Attributes("value").Value
            End If
        Catch ex As Exception
            strString = String.Empty
        End Try
        Return strString
    End Function

    Public Shared Function GetConnectionStringDataTable() As DataTable
        Dim dtConnectionString As New DataTable
        Try
            dtConnectionString.Columns.Add("ID")
            dtConnectionString.Columns.Add("DisplayText")

            ' Substring(2, ...) assumes every connection key starts with a two-character prefix
            ' before the number.
            Dim INIObj As New DI5_IniFileReader(AppliationPath & "\" & PREF_FILENAME)
            Dim strKeyData As String = ""
            Dim enm As Specialized.StringEnumerator = INIObj.AllKeysInSection("onlinedb").GetEnumerator
            While enm.MoveNext
                strKeyData = enm.Current
                If (strKeyData.ToLower.Contains(".connection_name")) Then
                    ' The ID is the number between "db" and the dot, e.g. "db12.connection_name"
                    ' gives "12".
                    dtConnectionString.Rows.Add(New Object() {strKeyData.Substring(2, strKeyData.IndexOf(".") - 2), INIObj.GetIniValue("onlinedb", strKeyData)})
                End If
            End While
        Catch ex As Exception
            ' A failure discards any rows already read and returns a table with no columns, not
            ' just no rows.
            dtConnectionString = New DataTable
        End Try
        Return dtConnectionString
    End Function

    Public Shared Function GetDBNamesDataView(ByVal ID As Integer) As DataView
        xmlLngFile = GetLanguageFile(LanguageFileWithPath)
        Try
            Dim INIObj As New DI5_IniFileReader(AppliationPath & "\" & PREF_FILENAME)
            ' When data_type is 3, the port is appended as "source:port", matching the MySql case
            ' in ConnectDB. If data_type is not numeric, the comparison throws and an empty
            ' DataView is returned.
            Return Devinfo.Userinterface.Queries.QueryBase.GetDataBases(INIObj.GetIniValue("onlinedb", "db" & ID & ".data_type"), INIObj.GetIniValue("onlinedb", "db" & ID & ".name"), INIObj.GetIniValue("onlinedb", "db" & ID & ".pwd"), INIObj.GetIniValue("onlinedb", "db" & ID & ".data_source") & IIf(INIObj.GetIniValue("onlinedb", "db" & ID & ".data_type") = 3, ":" & INIObj.GetIniValue("onlinedb", "db" & ID & ".port"), ""), INIObj.GetIniValue("onlinedb", "db" & ID & ".uid"), False)
        Catch ex As Exception
            Return New DataView
        End Try
    End Function

    Public Shared Sub DeleteOnlineDatabase(ByVal sDBIndex As String)
        Dim INIObj As DI5_IniFileReader
        Dim strKeyData As String = ""
        Dim strsDBName As String = String.Empty
        Dim strOnlineDataset As String = String.Empty
        Dim strOnlineDBMessage As String = String.Empty
        xmlLngFile = GetLanguageFile(LanguageFileWithPath)
        strOnlineDBMessage = GetLanguageString(xmlLngFile, "Online") & " " & GetLanguageString(xmlLngFile, "Database")

        Try
            INIObj = New DI5_IniFileReader(AppliationPath & "\" & PREF_FILENAME)
            strsDBName = INIObj.GetIniValue("database", "selecteddbname")
            strOnlineDataset = INIObj.GetIniValue("onlinedataset", "db" & sDBIndex)
            ' Deletion is refused when this connection's dataset entry contains the selected
            ' database name as a substring.
            If strOnlineDataset <> "" AndAlso strsDBName <> "" Then
                If strOnlineDataset.Contains(strsDBName) Then
                    MessageBox.Show(GetLanguageString(xmlLngFile, "Msg_32"), strOnlineDBMessage, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If
            ' Seven field keys are cleared for this index. The renumbering below assumes every
            ' remaining connection still has exactly these seven keys, listed together in order.
            INIObj.SetIniValue("onlinedb", "db" & sDBIndex & ".connection_name", Nothing)
            INIObj.SetIniValue("onlinedb", "db" & sDBIndex & ".data_type", Nothing)
            INIObj.SetIniValue("onlinedb", "db" & sDBIndex & ".data_source", Nothing)
            INIObj.SetIniValue("onlinedb", "db" & sDBIndex & ".name", Nothing)
            INIObj.SetIniValue("onlinedb", "db" & sDBIndex & ".uid", Nothing)
            INIObj.SetIniValue("onlinedb", "db" & sDBIndex & ".pwd", Nothing)
            INIObj.SetIniValue("onlinedb", "db" & sDBIndex & ".port", Nothing)
            INIObj.SetIniValue("onlinedataset", "db" & sDBIndex, Nothing)

            Dim i As Integer = 0
            Dim j As Integer = 0
            Dim enm As Specialized.StringEnumerator = INIObj.AllKeysInSection("onlinedb").GetEnumerator
            While enm.MoveNext
                strKeyData = enm.Current
                ' The group number comes from the key's position: positions 0–6 become db1 and
                ' 7–13 become db2. For example, i=9 gives Floor(9/7)+1 = 2, so "db3.name" at
                ' position 9 becomes "db2.name" once db2 is deleted.
                INIObj.SetIniKey("onlinedb", strKeyData, "db" & Math.Floor(i / 7) + 1 & strKeyData.Substring(strKeyData.IndexOf(".")))
                i = i + 1
            End While
            enm = INIObj.AllKeysInSection("onlinedataset").GetEnumerator
            j = 1
            While enm.MoveNext
                strKeyData = enm.Current
                ' Dataset keys are renumbered db1, db2, … in listing order, so they stay aligned
                ' with the onlinedb groups only if both sections list connections in the same
                ' order.
                INIObj.SetIniKey("onlinedataset", strKeyData, "db" & j)
                j = j + 1
            End While
            ' Saves to the same path the file was read from.
            INIObj.OutputFilename = AppliationPath & "\" & PREF_FILENAME
            INIObj.Save()
        Catch ex As Exception
            DIException.throwException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Type codes 0 and 4 both give SqlServer, 2 gives Oracle, and 3 gives MySql with the server
    ''' passed as "server:port". Any other code, such as 1, returns Nothing, and so does a
    ''' constructor failure.
    ''' </summary>
    Public Shared Function ConnectDB(ByVal iSelDBType As Integer, ByVal sServer As String, ByVal sDBName As String, ByVal sUID As String, ByVal sPWD As String, Optional ByVal sPort As String = "") As Object
        Dim db As DI5_DB.DataBase = Nothing
        Try
            Select Case iSelDBType
                Case 0
                    db = New DI5_DB.DataBase(DI5_DB.DBServerType.SqlServer, sDBName, sPWD, sServer, sUID)
                Case 2
                    db = New DI5_DB.DataBase(DI5_DB.DBServerType.Oracle, sDBName, sPWD, sServer, sUID)
                Case 3
                    db = New DI5_DB.DataBase(DI5_DB.DBServerType.MySql, sDBName, sPWD, sServer & ":" & sPort, sUID)
                Case 4
                    db = New DI5_DB.DataBase(DI5_DB.DBServerType.SqlServer, sDBName, sPWD, sServer, sUID)
            End Select
            Return db
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
