' Answers the help-desk client's calls for LC applications and amendments by running SQL against a
' local SQLite database. Each public method passes its SQL and a flat list of name/value pairs to
' Query or Execute, which turn the pairs into command parameters and open and dispose a connection
' of their own for each call. Open runs the WsHelpDesk.sql resource embedded in the assembly when
' the LCApplication table is absent, under a shared lock so that only one request at a time checks
' for it and builds it. Dates and amounts arrive as page text: an empty one is stored as DBNull,
' and other text is converted, so text that does not parse throws. Load_ByGrid and
' Load_LCAmendment give Nothing when no row matches.
Imports System.Configuration
Imports System.Data.Common
Imports System.IO

Namespace MelleLio.WsHelpDesk.Proxy

    ''' <summary>
    ''' STAND-IN for the generated client of the WsHelpDesk web service, which is not part of this project.
    ''' It does the service's work itself on an SQLite database (connection string "WsHelpDesk" in web.config),
    ''' made from stubs/WsHelpDesk.sql when it is new.
    ''' </summary>
    Public Class RequestClient

        Private Shared ReadOnly CreateLock As New Object()

        Public Function GetWorkingDate() As DataSet
            Return Query("SELECT date('now', 'localtime') AS WorkingDate")
        End Function

        Public Function Load_ByGrid(ByVal lcApplicationId As Integer, ByVal orgElementId As Integer) As DataSet
            Return SingleRow(Query("SELECT LCReferenceNo, LCExpiryDate, CurrencyCode, LCDate, Amount FROM LCApplication " &
                                   "WHERE LCApplicationId = @Id AND OrgElementId = @Org", "@Id", lcApplicationId, "@Org", orgElementId))
        End Function

        ''' <summary>The account's LC applications of one LCStatus and import flag.</summary>
        Public Function GetOngoingTasks(ByVal accountId As Integer, ByVal lcStatus As Integer, ByVal isImport As Boolean, ByVal orgElementId As Integer) As DataSet
            Return Query("SELECT LCApplicationId, LCReferenceNo, Name, BeneficiaryName, CurrencyCode, Amount, LCExpiryDate FROM LCApplication " &
                         "WHERE AccountId = @Account AND LCStatus = @Status AND IsImport = @Import AND OrgElementId = @Org ORDER BY LCApplicationId",
                         "@Account", accountId, "@Status", lcStatus, "@Import", isImport, "@Org", orgElementId)
        End Function

        ''' <summary>Inserts a new amendment of LC application lcApplicationId when lcAmendmentId is 0, else updates that amendment.</summary>
        Public Sub SaveLCAmendment(ByVal lcAmendmentId As Integer, ByVal lcApplicationId As Integer, ByVal lcApplicationNo As Integer,
                                   ByVal lcExpiryDate As String, ByVal newLCExpiryDate As String, ByVal lcAmendmentDate As String,
                                   ByVal originalLCAmount As String, ByVal increaseLCAmount As String, ByVal decreaseLCAmount As String,
                                   ByVal newLCAmount As String, ByVal newAdditionalAmount As String, ByVal shipmentFrom As String,
                                   ByVal shipmentTo As String, ByVal lastShipmentDate As String, ByVal newShipmentPeriod As String,
                                   ByVal newPlaceOfLoading As String, ByVal newPlaceOfDischarge As String, ByVal description As String,
                                   ByVal principleAccountNo As String, ByVal feeAccountNo As String, ByVal goodsDescription As String,
                                   ByVal isPartShipments As Boolean, ByVal isTransshipment As Boolean, ByVal userId As Integer, ByVal orgElementId As Integer)
            Dim values As Object() = {
                "@NewLCExpiryDate", AsDate(newLCExpiryDate), "@LCAmendmentDate", AsDate(lcAmendmentDate),
                "@IncreaseLCAmount", AsAmount(increaseLCAmount), "@DecreaseLCAmount", AsAmount(decreaseLCAmount),
                "@NewLCAmount", AsAmount(newLCAmount), "@NewAdditionalAmount", AsAmount(newAdditionalAmount),
                "@ShipmentFrom", shipmentFrom, "@ShipmentTo", shipmentTo, "@LastShipmentDate", AsDate(lastShipmentDate),
                "@NewShipmentPeriod", If(newShipmentPeriod = String.Empty, Nothing, CObj(newShipmentPeriod)),
                "@NewPlaceOfLoading", newPlaceOfLoading, "@NewPlaceOfDischarge", newPlaceOfDischarge, "@Description", description,
                "@PrincipleAccountNo", principleAccountNo, "@FeeAccountNo", feeAccountNo, "@GoodsDescription", goodsDescription,
                "@IsPartShipments", isPartShipments, "@IsTransshipment", isTransshipment, "@UserId", userId, "@OrgElementId", orgElementId,
                "@LCApplicationId", lcApplicationId, "@LCAmendmentId", lcAmendmentId}
            If lcAmendmentId = 0 Then
                Execute("INSERT INTO LCAmendment (LCApplicationId, NewLCExpiryDate, LCAmendmentDate, IncreaseLCAmount, DecreaseLCAmount, NewLCAmount, " &
                        "NewAdditionalAmount, ShipmentFrom, ShipmentTo, LastShipmentDate, NewShipmentPeriod, NewPlaceOfLoading, NewPlaceOfDischarge, " &
                        "Description, PrincipleAccountNo, FeeAccountNo, GoodsDescription, IsPartShipments, IsTransshipment, UserId, OrgElementId) " &
                        "VALUES (@LCApplicationId, @NewLCExpiryDate, @LCAmendmentDate, @IncreaseLCAmount, @DecreaseLCAmount, @NewLCAmount, " &
                        "@NewAdditionalAmount, @ShipmentFrom, @ShipmentTo, @LastShipmentDate, @NewShipmentPeriod, @NewPlaceOfLoading, @NewPlaceOfDischarge, " &
                        "@Description, @PrincipleAccountNo, @FeeAccountNo, @GoodsDescription, @IsPartShipments, @IsTransshipment, @UserId, @OrgElementId)", values)
            Else
                Execute("UPDATE LCAmendment SET NewLCExpiryDate = @NewLCExpiryDate, LCAmendmentDate = @LCAmendmentDate, IncreaseLCAmount = @IncreaseLCAmount, " &
                        "DecreaseLCAmount = @DecreaseLCAmount, NewLCAmount = @NewLCAmount, NewAdditionalAmount = @NewAdditionalAmount, " &
                        "ShipmentFrom = @ShipmentFrom, ShipmentTo = @ShipmentTo, LastShipmentDate = @LastShipmentDate, NewShipmentPeriod = @NewShipmentPeriod, " &
                        "NewPlaceOfLoading = @NewPlaceOfLoading, NewPlaceOfDischarge = @NewPlaceOfDischarge, Description = @Description, " &
                        "PrincipleAccountNo = @PrincipleAccountNo, FeeAccountNo = @FeeAccountNo, GoodsDescription = @GoodsDescription, " &
                        "IsPartShipments = @IsPartShipments, IsTransshipment = @IsTransshipment, UserId = @UserId " &
                        "WHERE LCAmendmentId = @LCAmendmentId AND OrgElementId = @OrgElementId", values)
            End If
        End Sub

        ''' <summary>The account's amendments, with the columns the search grid binds.</summary>
        Public Function GetLCAmendment(ByVal accountId As Integer, ByVal orgElementId As Integer) As DataSet
            Return Query("SELECT m.LCAmendmentId, m.LCApplicationId, a.LCReferenceNo, a.Name, a.BeneficiaryName, m.NewLCAmount, m.NewLCExpiryDate " &
                         "FROM LCAmendment m JOIN LCApplication a ON a.LCApplicationId = m.LCApplicationId " &
                         "WHERE a.AccountId = @Account AND m.OrgElementId = @Org ORDER BY m.LCAmendmentId", "@Account", accountId, "@Org", orgElementId)
        End Function

        Public Function Load_LCAmendment(ByVal lcAmendmentId As Integer, ByVal orgElementId As Integer) As DataSet
            Return SingleRow(Query("SELECT m.*, a.LCReferenceNo, a.LCExpiryDate, a.CurrencyCode, a.LCDate, a.Amount " &
                                   "FROM LCAmendment m JOIN LCApplication a ON a.LCApplicationId = m.LCApplicationId " &
                                   "WHERE m.LCAmendmentId = @Id AND m.OrgElementId = @Org", "@Id", lcAmendmentId, "@Org", orgElementId))
        End Function

        Public Sub DeleteLcAmendment(ByVal lcApplicationId As Integer, ByVal lcAmendmentId As Integer, ByVal orgElementId As Integer)
            Execute("DELETE FROM LCAmendment WHERE LCApplicationId = @Application AND LCAmendmentId = @Id AND OrgElementId = @Org",
                    {"@Application", lcApplicationId, "@Id", lcAmendmentId, "@Org", orgElementId})
        End Sub

        ''' <summary>Authorizes the amendment: its new expiry date and new amount, where it holds them, take effect on its LC application.</summary>
        Public Sub PassLCAmendment(ByVal lcApplicationId As Integer, ByVal lcAmendmentId As Integer, ByVal orgElementId As Integer)
            Execute("UPDATE LCApplication SET LCExpiryDate = coalesce(m.NewLCExpiryDate, LCExpiryDate), Amount = coalesce(m.NewLCAmount, Amount) " &
                    "FROM LCAmendment m WHERE m.LCApplicationId = LCApplication.LCApplicationId AND LCApplication.LCApplicationId = @Application " &
                    "AND m.LCAmendmentId = @Id AND m.OrgElementId = @Org", {"@Application", lcApplicationId, "@Id", lcAmendmentId, "@Org", orgElementId})
        End Sub

        ''' <summary>The service answers Nothing where no record has the id.</summary>
        Private Shared Function SingleRow(ByVal ds As DataSet) As DataSet
            Return If(ds.Tables(0).Rows.Count = 0, Nothing, ds)
        End Function

        ''' <summary>Dates arrive as the page's text; an empty one is no value.</summary>
        Private Shared Function AsDate(ByVal text As String) As Object
            Return If(text = String.Empty, Nothing, CObj(Convert.ToDateTime(text)))
        End Function

        Private Shared Function AsAmount(ByVal text As String) As Object
            Return If(text = String.Empty, Nothing, CObj(Convert.ToDecimal(text)))
        End Function

        Private Shared Function Query(ByVal sql As String, ByVal ParamArray parameters() As Object) As DataSet
            Using connection As DbConnection = Open(), command As DbCommand = CreateCommand(connection, sql, parameters)
                Dim ds As New DataSet()
                ds.Tables.Add().Load(command.ExecuteReader())
                Return ds
            End Using
        End Function

        Private Shared Sub Execute(ByVal sql As String, ByVal parameters() As Object)
            Using connection As DbConnection = Open(), command As DbCommand = CreateCommand(connection, sql, parameters)
                command.ExecuteNonQuery()
            End Using
        End Sub

        Private Shared Function CreateCommand(ByVal connection As DbConnection, ByVal sql As String, ByVal parameters() As Object) As DbCommand
            Dim command As DbCommand = connection.CreateCommand()
            command.CommandText = sql
            For i As Integer = 0 To parameters.Length - 1 Step 2
                Dim parameter As DbParameter = command.CreateParameter()
                parameter.ParameterName = CStr(parameters(i))
                parameter.Value = If(parameters(i + 1), DBNull.Value)
                command.Parameters.Add(parameter)
            Next
            Return command
        End Function

        ''' <summary>Opens the service's database, creating its tables and sample data from WsHelpDesk.sql when it is new.</summary>
        Private Shared Function Open() As DbConnection
            Dim connection As DbConnection = New Pelravia.Practices.EnterpriseLibrary.Data.Database("WsHelpDesk").CreateConnection()
            connection.Open()
            SyncLock CreateLock
                Using command As DbCommand = connection.CreateCommand()
                    command.CommandText = "SELECT count(*) FROM sqlite_master WHERE name = 'LCApplication'"
                    If CLng(command.ExecuteScalar()) = 0 Then
                        Using reader As New StreamReader(GetType(RequestClient).Assembly.GetManifestResourceStream("WsHelpDesk.sql"))
                            command.CommandText = reader.ReadToEnd()
                        End Using
                        command.ExecuteNonQuery()
                    End If
                End Using
            End SyncLock
            Return connection
        End Function

    End Class

End Namespace
