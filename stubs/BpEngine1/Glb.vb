' Stand-in for the host program's engine library BpEngine1: database calls, messages, dialogs,
' settings, conversions and the callbacks into the host, each written from DORVADEX's calls.
Imports System.Collections.Specialized
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text.RegularExpressions
Imports C1.Win.C1TrueDBGrid

Public Module Glb

    ''' <summary>
    ''' Answers for the next messages and file dialogs, taken in order: a Boolean for a question, a
    ''' path or "" for a file dialog, anything for a plain message. With none queued the real
    ''' dialog shows. Only a test's own call fills it.
    ''' </summary>
    Public ReadOnly Answers As New Queue(Of Object)
    ''' <summary>The text of every message shown, in order.</summary>
    Public ReadOnly MessagesShown As New List(Of String)

    Private ReadOnly moShared As New Dictionary(Of Integer, Object)
    Private msMessageParams() As Object = {}

#Region " settings "
    Public Function AppInfoGet(ByVal peInfo As AppInfoEnum, ByVal peConvertAs As AppConvertAsEnum, ByVal poDefault As Object) As Object
        Dim sValue As String = Environment.GetEnvironmentVariable("BPENGINE1_" & peInfo.ToString.ToUpper)
        Return ConvertAs(If(String.IsNullOrEmpty(sValue), poDefault, sValue), peConvertAs)
    End Function

    Public Function DbConnDatabase(ByVal peDatabase As AppDatabaseEnum) As String
        Return Environment.GetEnvironmentVariable("BPENGINE1_DBCONNECTION")
    End Function

    Public Sub AppSharedSet(ByVal piSlot As Integer, ByVal poValue As Object)
        moShared(piSlot) = poValue
    End Sub
#End Region

#Region " database "
    Private Function CommandNew(ByVal psProcedure As String, ByVal poValues() As Object) As SqlCommand
        Dim oCommand As New SqlCommand(psProcedure, New SqlConnection(DbConnDatabase(AppDatabaseEnum.Main)))
        oCommand.CommandType = CommandType.StoredProcedure
        For i As Integer = 0 To poValues.Length - 1
            oCommand.Parameters.AddWithValue("@p" & (i + 1).ToString, If(poValues(i), DBNull.Value))
        Next
        oCommand.Connection.Open()
        Return oCommand
    End Function

    ''' <summary>Runs the procedure and returns the first column of its first row, converted as asked.</summary>
    Public Function DbRead(ByVal poOwner As Object, ByVal psProcedure As String, ByVal peConvertAs As AppConvertAsEnum, ByVal ParamArray poValues() As Object) As Object
        Dim oValue As Object = Nothing
        Try
            Using oCommand As SqlCommand = CommandNew(psProcedure, poValues)
                oValue = oCommand.ExecuteScalar()
                oCommand.Connection.Close()
            End Using
        Catch ex As Exception
            ShowError(poOwner, ex.Message)
        End Try
        Return ConvertAs(oValue, peConvertAs)
    End Function

    Public Function DbExecute(ByVal poOwner As Object, ByVal psProcedure As String, ByVal ParamArray poValues() As Object) As Boolean
        Try
            Using oCommand As SqlCommand = CommandNew(psProcedure, poValues)
                oCommand.ExecuteNonQuery()
                oCommand.Connection.Close()
            End Using
            Return True
        Catch ex As Exception
            ShowError(poOwner, ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>Opens a reader on the procedure; closing the reader closes its connection.</summary>
    Public Function DbReaderOpen(ByRef poReader As SqlDataReader, ByVal peDatabase As AppDatabaseEnum, ByVal psProcedure As String,
                                 ByVal pbShowError As Boolean, ByVal ParamArray poValues() As Object) As Boolean
        Try
            poReader = CommandNew(psProcedure, poValues).ExecuteReader(CommandBehavior.CloseConnection)
            Return True
        Catch ex As Exception
            If pbShowError Then ShowError(Nothing, ex.Message)
            Return False
        End Try
    End Function

    Public Sub DbReaderClose(ByRef poReader As SqlDataReader)
        If poReader IsNot Nothing Then poReader.Close()
        poReader = Nothing
    End Sub
#End Region

#Region " messages and dialogs "
    Public Sub MessageSetParams(ByVal ParamArray poParams() As Object)
        msMessageParams = poParams
    End Sub

    ''' <summary>The parts joined, without the leading ":#nnn#:" message number.</summary>
    Private Function MessageText(ByVal poParts() As Object) As String
        msMessageParams = New Object() {}
        Return Regex.Replace(String.Concat(poParts), "^:#\d+#:", "")
    End Function

    ''' <summary>Shows a message, each "|" of its text as a line break.</summary>
    Private Function MessageBoxShow(ByVal poOwner As Object, ByVal psText As String, ByVal peButtons As MessageBoxButtons, ByVal peIcon As MessageBoxIcon) As Boolean
        psText = psText.Replace("|", vbNewLine)
        MessagesShown.Add(psText)
        If Answers.Count Then
            Dim oAnswer As Object = Answers.Dequeue
            Return Not (TypeOf oAnswer Is Boolean) OrElse CBool(oAnswer)
        End If
        Dim eResult As DialogResult = MessageBox.Show(TryCast(poOwner, IWin32Window), psText, "DORVADEX", peButtons, peIcon)
        Return eResult = DialogResult.OK OrElse eResult = DialogResult.Yes
    End Function

    Public Sub ShowMessageOk(ByVal poOwner As Object, ByVal ParamArray poParts() As Object)
        MessageBoxShow(poOwner, MessageText(poParts), MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Public Function ShowMessage(ByVal poOwner As Object, ByVal peStyle As AppMessageStyleEnum, ByVal ParamArray poParts() As Object) As Boolean
        Dim eButtons As MessageBoxButtons = If(peStyle = AppMessageStyleEnum.YesNo, MessageBoxButtons.YesNo, MessageBoxButtons.OK)
        Return MessageBoxShow(poOwner, MessageText(poParts), eButtons, MessageBoxIcon.Question)
    End Function

    Public Function MessageAsk(ByVal poOwner As Object, ByVal ParamArray poParts() As Object) As Boolean
        Return ShowMessage(poOwner, AppMessageStyleEnum.YesNo, poParts)
    End Function

    Public Sub ShowError(ByVal poOwner As Object, ByVal psMessage As String)
        MessageBoxShow(poOwner, psMessage, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Function FileDialogShow(ByVal poOwner As Object, ByVal poDialog As FileDialog, ByVal psTitle As String, ByVal psFolder As String,
                                    ByVal psFilter As String, ByVal psFileName As String) As String
        Dim sFilter As String = MessageText({psFilter})
        MessagesShown.Add(psTitle)
        If Answers.Count Then Return CStr(Answers.Dequeue)
        Using poDialog
            poDialog.Title = psTitle
            poDialog.InitialDirectory = psFolder
            poDialog.Filter = sFilter
            poDialog.FileName = psFileName
            If poDialog.ShowDialog(TryCast(poOwner, IWin32Window)) = DialogResult.OK Then Return poDialog.FileName
        End Using
        Return ""
    End Function

    Public Function DialogFileOpen(ByVal poOwner As Object, ByVal psTitle As String, ByVal psFolder As String, ByVal psFilter As String, ByVal psFileName As String) As String
        Return FileDialogShow(poOwner, New OpenFileDialog, psTitle, psFolder, psFilter, psFileName)
    End Function

    Public Function DialogFileSave(ByVal poOwner As Object, ByVal psTitle As String, ByVal psFolder As String, ByVal psFilter As String,
                                   ByVal psDefaultExt As String, ByVal psFileName As String) As String
        Return FileDialogShow(poOwner, New SaveFileDialog With {.DefaultExt = psDefaultExt}, psTitle, psFolder, psFilter, psFileName)
    End Function
#End Region

#Region " conversions "
    Private Function ConvertAs(ByVal poValue As Object, ByVal peConvertAs As AppConvertAsEnum) As Object
        Select Case peConvertAs
            Case AppConvertAsEnum.Integer : Return CvInt(poValue)
            Case AppConvertAsEnum.Boolean : Return CvInt(poValue) <> 0 OrElse CvStr(poValue).ToLower = "true"
            Case Else : Return CvStr(poValue, False)
        End Select
    End Function

    Public Function CvStr(ByVal poValue As Object, Optional ByVal pbTrim As Boolean = True) As String
        If poValue Is Nothing OrElse IsDBNull(poValue) Then Return ""
        Return If(pbTrim, CStr(poValue).Trim, CStr(poValue))
    End Function

    Public Function CvInt(ByVal poValue As Object) As Integer
        If TypeOf poValue Is Boolean Then Return If(poValue, 1, 0)
        Dim sValue As String = CvStr(poValue)
        Return If(IsNumeric(sValue), CInt(sValue), 0)
    End Function

    ''' <summary>The integer that a text starts with, as Val reads it: "12px" gives 12.</summary>
    Public Function Val_integer(ByVal psValue As String) As Integer
        Return CInt(Fix(Val(psValue)))
    End Function

    ''' <summary>Trims every line of the text, and the text itself.</summary>
    Public Sub TrimAllByRef(ByRef psText As String)
        Dim sLines() As String = CvStr(psText, False).Replace(vbCr, "").Split(CChar(vbLf))
        For i As Integer = 0 To sLines.Length - 1
            sLines(i) = sLines(i).Trim(" "c, CChar(vbTab))
        Next
        psText = String.Join(vbCrLf, sLines).Trim
    End Sub

    Public Function EditTypeIs(ByVal piEditTypeID As Integer, ByVal pbStrict As Boolean) As AppEditTypeIsEnum
        Select Case piEditTypeID
            Case AppEditTypeEnum.eTypeInteger, AppEditTypeEnum.eTypeDecimal : Return AppEditTypeIsEnum.IsNumeric
            Case AppEditTypeEnum.eTypeBoolean : Return AppEditTypeIsEnum.IsBool
            Case AppEditTypeEnum.eTypeDate, AppEditTypeEnum.eTypeOnlyTime : Return AppEditTypeIsEnum.IsDate
            Case AppEditTypeEnum.eTypeOnlyImage : Return AppEditTypeIsEnum.IsImageBox
            Case Else : Return AppEditTypeIsEnum.IsText
        End Select
    End Function

    ''' <summary>One item of an edit-parameter string "item0|item1|…", or "" past its end.</summary>
    Public Function EditParItemGet(ByVal psEditPar As String, ByVal peItem As AppEditParItemEnum) As String
        Dim sItems() As String = CvStr(psEditPar).Split("|"c)
        Return If(peItem < sItems.Length, sItems(peItem).Trim, "")
    End Function
#End Region

#Region " images "
    ''' <summary>The image in a file, read without keeping the file open; sized when both sizes are above 0.</summary>
    Public Function ImageFromFile(ByVal psFileName As String, ByVal piWidth As Integer, ByVal piHeight As Integer) As Image
        If Not File.Exists(psFileName) Then Return Nothing
        Using oStream As New MemoryStream(File.ReadAllBytes(psFileName)), oImage As Image = Image.FromStream(oStream)
            If piWidth > 0 AndAlso piHeight > 0 Then Return New Bitmap(oImage, piWidth, piHeight)
            Return New Bitmap(oImage)
        End Using
    End Function

    ''' <summary>An image by name from the media folder that the setting BPENGINE1_MEDIASTORE names.</summary>
    Public Function MediaStoreImage(ByVal psName As String, ByVal pbCache As Boolean, ByVal piWidth As Integer, ByVal piHeight As Integer) As Image
        Dim sFolder As String = CStr(AppInfoGet(AppInfoEnum.MediaStore, AppConvertAsEnum.String, ""))
        Return ImageFromFile(Path.Combine(sFolder, psName), piWidth, piHeight)
    End Function
#End Region

#Region " grids "
    Public Sub TgStyle(ByVal poGrid As C1TrueDBGrid)
        poGrid.AlternatingRows = True
    End Sub

    ''' <summary>True copies each column's default value into its Tag, for the property sheet; False copies it back.</summary>
    Public Sub TgColumnsDefaultTagCopy(ByVal poGrid As C1TrueDBGrid, ByVal pbToTag As Boolean)
        For Each oColumn As C1DataColumn In poGrid.Columns
            If pbToTag Then
                oColumn.Tag = oColumn.DefaultValue
            Else
                oColumn.DefaultValue = CvStr(oColumn.Tag, False)
            End If
        Next
    End Sub
#End Region

#Region " callbacks into the host "
    ''' <summary>Stands in for the host's script editor: shows the script put in shared slot 0.</summary>
    Public Sub CallBack_ScriptCommand(ByVal poOwner As Object, ByVal peEvent As AppScriptCommandEventEnum, ByVal psTarget As String)
        Dim oScript As Object = Nothing
        moShared.TryGetValue(0, oScript)
        Dim oEditor As New Form With {.Name = "ScriptEditor", .Text = psTarget, .Width = 700, .Height = 500}
        oEditor.Controls.Add(New TextBox With {.Name = "txtScript", .Multiline = True, .ScrollBars = ScrollBars.Both,
                                               .Dock = DockStyle.Fill, .Text = CvStr(oScript, False)})
        oEditor.Show(TryCast(poOwner, IWin32Window))
    End Sub

    ''' <summary>Stands in for the host's modal pickers: none is offered here, so nothing is chosen.</summary>
    Public Function CallBack_ShowModal(ByVal poOwner As Object, ByVal psType As String, ByVal psValue As String, ByVal psFilter As String,
                                       ByVal peReturnAs As AppFormReturnAsEnum, ByVal pbMulti As Boolean,
                                       ByVal poPar1 As Object, ByVal poPar2 As Object, ByVal poPar3 As Object) As Boolean
        Return False
    End Function

    ''' <summary>Stands in for the host's thumbnails: it only keeps what it was told.</summary>
    Public Sub CallBack_ThumbnailsManage(ByVal peAction As AppThumbnailsActionEnum, ByVal pdFormInfo As StringDictionary, ByVal poForm As Form, ByVal piPar As Integer)
        App.ThumbnailsLastAction = peAction
    End Sub

    Public Sub AppThumbnailsAction(ByVal peAction As AppThumbnailsActionEnum, ByVal pdFormInfo As StringDictionary, ByVal poForm As Form)
        App.ThumbnailsLastAction = peAction
    End Sub
#End Region

End Module
