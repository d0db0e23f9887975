' Loads and saves a single tester record, the person who tested and free-text details, in the
' aTester table through OLE DB. The constructor builds the select, insert and update commands and
' then reads the table right away, so the commands must exist before GetTester runs. GetTester
' copies row data into the private TesterDetails structure and sets Changed and RecordState. Save
' later checks both flags and then runs either the insert or the update command. Every database
' call opens the connection inherited from OleDatabase and closes it before returning.
Option Explicit On 
Option Strict On

Imports System.Resources
Imports System.Data.OleDb
Imports System.Data.Common

Public Class clsInfoTester
  Inherits OleDatabase

  ''' <summary>
  ''' Value type, so TesterDetail hands callers a copy and changes to that copy are not seen until
  ''' it is passed back through Save or the property setter.
  ''' </summary>
  Public Structure TesterDetails
    Public sTestedBy As String
    Public sDetails As String
  End Structure

  Public Const ciNewTester As Integer = -1                      ' Tester not found
  ''' <summary>
  ''' Used as a resource key looked up in mresStrings, and also as the bare message when a
  ''' non-database save error is wrapped.
  ''' </summary>
  Public Const csEFailedSaveTester As String = "eFailSaveTester"
  Public Const csEFailedInsertTester As String = "eFailInsertTester"
  Public Const csEGetTesterNo As String = "eGetTesterNo"

  Public Const csTableName As String = "aTester"

  Private mresStrings As ResourceManager

  Private muTester As TesterDetails

  Private mdbComSelTester As OleDbCommand
  Private mdbComInsTester As OleDbCommand
  Private mdbComUpdTester As OleDbCommand

  Public Sub New(ByVal sDBLocation As String)

    MyBase.New(sDBLocation)

    ' Looks up the localized error texts that Save uses when it builds its messages.
    mresStrings = New ResourceManager("DynaTest.Dyno", GetType(clsInfoTester).Module.Assembly)

    Try
      ' Clear runs first, then the commands are built, and the read comes last because GetTester
      ' uses mdbComSelTester. Any failure in these steps is wrapped under csEClassSetup.
      Clear()
      CommandSetup()

      GetTester()

    Catch excError As Exception
      Throw New Exception(csEClassSetup, excError)
    End Try

  End Sub

  Public Function GetTester() As Boolean
    ' ------------------------------------------------------------------------------------------
    ' Read a record from the database into the structure
    '
    ' Inputs:
    ' Globals:
    ' Returns:    True if found
    ' Assumes:    
    ' ------------------------------------------------------------------------------------------
    Dim dbDataAd As New OleDbDataAdapter()
    Dim dsDataSet As New aTester()
    Dim bFound As Boolean
    Dim iRes As Integer

    ' Sends the adapter's default source table "Table" into the aTester table of the typed
    ' dataset, with the two column names passed through unchanged.
    dbDataAd.TableMappings.AddRange(New DataTableMapping() {New DataTableMapping("Table", csTableName, _
                      New DataColumnMapping() {New DataColumnMapping("TestedBy", "TestedBy") _
                                             , New DataColumnMapping("Details", "Details") _
                                               })})

    bFound = False

    Try
      OleDBConnect.Open()

      mdbComSelTester.Connection = OleDBConnect
      dbDataAd.SelectCommand = mdbComSelTester

      ' Turned off so that data not matching the typed dataset's constraints does not stop Fill.
      dsDataSet.EnforceConstraints = False
      ' Fill returns the number of rows added, so 0 means the table is empty.
      iRes = dbDataAd.Fill(dsDataSet)

      ' A fresh read counts as unchanged, so Save has nothing to write until Changed is set
      ' elsewhere.
      Changed = False


      If iRes = 0 Then

        ' With no row found, Save writes nothing as long as RecordState stays None.
        RecordState = RecordStatus.None

      Else

        ' move the data into the structure
        For Each dsRow As aTester.aTesterRow In dsDataSet.bt.Rows
          ' The structure is reset for each row, so if there are several rows, the last one read
          ' wins. A null column stays Nothing instead of keeping the value from an earlier row.
          muTester = Nothing
         
          GetValue(muTester.sDetails, dsRow, "Details")
          GetValue(muTester.sTestedBy, dsRow, "TestedBy")


        Next

        bFound = True
        RecordState = RecordStatus.Existing

      End If

    Catch excError As Exception
      OleDBConnect.Close()
      ' Adds the method name to Source before rethrowing, so the caller can see where the failure
      ' came from.
      excError.Source = "clsInfoTester:GetTester:Details:" & excError.Source

      Throw excError

    Finally
      OleDBConnect.Close()
    End Try

    Return bFound
  End Function

  Public Sub Save(ByRef puTester As TesterDetails)
    ' ------------------------------------------------------------------------------------------
    ' Save the tester record to the database 
    ' Inputs:     puTester - populated tester structure
    ' Globals:   
    ' Returns:    
    ' Assumes:    
    ' ------------------------------------------------------------------------------------------

    If Changed AndAlso RecordState <> RecordStatus.None Then
      ' something to save
      TesterDetail = puTester

      Try
        OleDBConnect.Open()
        If RecordState = RecordStatus.NewItem Then
          mdbComInsTester.Connection = OleDBConnect

          ' Index 0 is Details and index 1 is TestedBy, the same order as the positional ? markers
          ' in the command text. OLE DB matches these by position, not by name.
          AddParameter(mdbComInsTester, 0, muTester.sDetails)
          AddParameter(mdbComInsTester, 1, muTester.sTestedBy)

          mdbComInsTester.ExecuteNonQuery()

        Else
          mdbComUpdTester.Connection = OleDBConnect

          AddParameter(mdbComUpdTester, 0, muTester.sDetails)
          AddParameter(mdbComUpdTester, 1, muTester.sTestedBy)
          mdbComUpdTester.ExecuteNonQuery()
        End If


        ' Only a successful execute clears Changed and marks the record as Existing, so after a
        ' new item is inserted, later saves take the update path.
        Changed = False
        RecordState = RecordStatus.Existing

      Catch excError As Exception
        ' When DbErrors reports a database error, the message combines three resource strings. The
        ' last of these is chosen by ErrorMessage and has the table name put into its {0}.
        If DbErrors(excError) Then
          ' update failed because the record was updated by another user
          Throw New ApplicationException(mresStrings.GetString(csEFailedSaveTester) & vbNewLine & _
                              mresStrings.GetString("eDBError") & vbNewLine & _
                              String.Format(mresStrings.GetString(ErrorMessage), csTableName), _
                              excError)
        Else
          Throw New ApplicationException(csEFailedSaveTester, excError)
        End If
      Finally
        OleDBConnect.Close()
      End Try

    End If
  End Sub

  Private Sub CommandSetup()
    ' ------------------------------------------------------------------------------------------
    ' Set up Commands, store with the Object
    ' Inputs:  
    ' Globals:   
    ' Returns: 
    ' Assumes: 
    ' ------------------------------------------------------------------------------------------


    Try
      ' Creating the commands and setting their text and parameters are wrapped separately, so the
      ' two failure kinds report different keys.
      mdbComInsTester = New OleDbCommand
      mdbComSelTester = New OleDbCommand
      mdbComUpdTester = New OleDbCommand
    Catch excError As Exception

      Throw New Exception(csEComSetupNew, excError)

    End Try

    Try
      mdbComSelTester.CommandText = "SELECT Details, TestedBy FROM aTester "


      ' table Details
      mdbComUpdTester.CommandText = "UPDATE aTester SET Details = ?, TestedBy = ?, LastUpdated = now()"
      ' The sizes 255 and 50 limit the text lengths sent for Details and TestedBy. The insert
      ' command below is given the same pair.
      mdbComUpdTester.Parameters.Add(New OleDbParameter("Details", OleDbType.VarWChar, 255, "Details"))
      mdbComUpdTester.Parameters.Add(New OleDbParameter("TestedBy", OleDbType.VarWChar, 50, "TestedBy"))

      mdbComInsTester.CommandText = "insert into aTester (Details, TestedBy, LastUpdated) values (?,?,now())"
      mdbComInsTester.Parameters.Add(New OleDbParameter("Details", OleDbType.VarWChar, 255, "Details"))
      mdbComInsTester.Parameters.Add(New OleDbParameter("TestedBy", OleDbType.VarWChar, 50, "TestedBy"))

    Catch excError As Exception

      Throw New Exception(csEComSetupProperty, excError)


    End Try

  End Sub

  Public Property TesterDetail() As TesterDetails
    Get
      Return muTester
    End Get
    Set(ByVal value As TesterDetails)
      muTester = value
    End Set
  End Property

  ''' <summary>
  ''' Each GetValue overload leaves the target unchanged when the column is null. Under Option
  ''' Strict, CStr, CInt and CSng throw if the stored value cannot be converted.
  ''' </summary>
  Private Overloads Sub GetValue(ByRef sVariable As String, ByRef dsRow As aTester.aTesterRow, ByVal sColumn As String)
    ' ------------------------------------------------------------------------------------------
    ' convert the generic value into variable
    '
    ' Inputs:   variabe
    '           dataset row
    '           column name
    ' Globals: 
    ' Returns: 
    ' Assumes: 
    ' ------------------------------------------------------------------------------------------

    If Not dsRow.IsNull(sColumn) Then
      sVariable = CStr(dsRow.Item(sColumn))
    End If
  End Sub

  Private Overloads Sub GetValue(ByRef iVariable As Integer, ByRef dsRow As aTester.aTesterRow, ByVal sColumn As String)
    ' ------------------------------------------------------------------------------------------
    ' convert the generic value into variable
    '
    ' Inputs:   variabe
    '           dataset row
    '           column name
    ' Globals: 
    ' Returns: 
    ' Assumes: 
    ' ------------------------------------------------------------------------------------------

    If Not dsRow.IsNull(sColumn) Then
      iVariable = CInt(dsRow.Item(sColumn))
    End If
  End Sub

  Private Overloads Sub GetValue(ByRef puVariable As DBinteger, ByRef dsRow As aTester.aTesterRow, ByVal sColumn As String)
    ' ------------------------------------------------------------------------------------------
    ' convert the generic value into a DBinteger
    '
    ' Inputs:   variabe
    '           dataset row
    '           column name
    ' Globals: 
    ' Returns: 
    ' Assumes: 
    ' ------------------------------------------------------------------------------------------

    puVariable.IsNull = dsRow.IsNull(sColumn)
    If Not dsRow.IsNull(sColumn) Then
      puVariable.iValue = CInt(dsRow.Item(sColumn))
    End If

  End Sub

  Private Overloads Sub GetValue(ByRef puVariable As DBsingle, ByRef dsRow As aTester.aTesterRow, ByVal sColumn As String)
    ' ------------------------------------------------------------------------------------------
    ' convert the generic value into a DBsingle
    '
    ' Inputs:   variabe
    '           dataset row
    '           column name
    ' Globals: 
    ' Returns: 
    ' Assumes: 
    ' ------------------------------------------------------------------------------------------

    puVariable.IsNull = dsRow.IsNull(sColumn)
    If Not dsRow.IsNull(sColumn) Then
      puVariable.fValue = CSng(dsRow.Item(sColumn))
    End If

  End Sub

  Private Overloads Sub GetValue(ByRef fVariable As Single, ByRef dsRow As aTester.aTesterRow, ByVal sColumn As String)
    ' ------------------------------------------------------------------------------------------
    ' convert the generic value into variable
    '
    ' Inputs:   variabe
    '           dataset row
    '           column name
    ' Globals: 
    ' Returns: 
    ' Assumes: 
    ' ------------------------------------------------------------------------------------------

    If Not dsRow.IsNull(sColumn) Then
      fVariable = CSng(dsRow.Item(sColumn))
    End If

  End Sub


End Class
