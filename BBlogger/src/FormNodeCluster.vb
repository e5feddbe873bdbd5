''' <summary>
''' Lets the user add or edit a packet cluster node held in NODO, which is read on Load and written
''' on Save. Load fills the node type list and copies NODO into the fields when it has a name,
''' locking some fields when Tipo is "R". Save trims the fields back into NODO, then AddNode
''' replaces the node's database row and closes the form on success. A positive chiudi makes Timer1
''' close the form after that many milliseconds.
''' </summary>
Public Class FormNodeCluster
    Public NODO As ClassBBlogger.Packet
    ''' <summary>
    ''' Auto-close delay in milliseconds for Timer1; zero or less leaves the form open.
    ''' </summary>
    Public chiudi As Integer = 0


    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
        With NODO
            .Address = TextAddress.Text.Trim()
            .UsrLogin = TextLogin.Text.Trim()
            ' A blank login falls back to VistaLogOM.MYCALL.
            If .UsrLogin = "" Then .UsrLogin = VistaLogOM.MYCALL
            .Name = TextName.Text.Trim()
            .UsrPsw = TextPassword.Text.Trim()

            ' Val gives 0 for non-numeric text and reads leading digits, so "23x" becomes 23.
            .Port = Val(TextPort.Text)
            .typeN = CmbNodeType.Text

        End With
        AddNode()
    End Sub

    Private Sub FormNodeCluster_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub FormNodeCluster_Load(sender As Object, e As EventArgs) Handles Me.Load
        CmbNodeType.Items.Add("DXSPIDER")
        CmbNodeType.Items.Add("DXNET")
        CmbNodeType.Items.Add("ARCLUSTER")
        CmbNodeType.Items.Add("CW_SKIMMER")
        CmbNodeType.Items.Add("CC_CLUSTER")

        ' A name longer than one character counts as an existing node; an empty or one-character
        ' name takes the new-node branch.
        If NODO.Name.Length > 1 Then
            TextAddress.Text = NODO.Address
            TextLogin.Text = NODO.UsrLogin
            TextName.Text = NODO.Name
            TextPassword.Text = NODO.UsrPsw
            TextPort.Text = NODO.Port
            CmbNodeType.Text = NODO.typeN

            If NODO.Tipo = "R" Then
                TextPort.Enabled = False
                TextAddress.Enabled = False
                CmbNodeType.Enabled = False
            End If
        Else
            If NODO.Tipo = "R" Then
                TextPort.Enabled = False
                TextAddress.Enabled = False
            Else
                TextPort.Text = "23"
            End If
        End If
        ' With no type set, DXSPIDER is chosen as the default.
        If CmbNodeType.Text = "" Then CmbNodeType.SelectedIndex = 0


        If chiudi > 0 Then
            Timer1.Interval = chiudi
            Timer1.Start()
        End If
    End Sub


    ''' <summary>
    ''' Doubles single quotes so the value fits inside a quoted SQL literal, e.g. O'Hara becomes
    ''' O''Hara.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    Private Sub AddNode()
        ' With no name, nothing is written and the form stays open.
        If NODO.Name = "" Then Exit Sub

        Dim sql As String = String.Empty
        ' Deleting by name first means the insert below replaces any earlier row for this node.
        sql = "DELETE from packetcluster where pname='" & SqlText(NODO.Name) & "'"
        BBL.ExecSqlOnDBLog(sql)

        sql = "Insert into packetcluster ("
        sql &= "pname,"
        sql &= "paddress,"
        sql &= "pport,"
        sql &= "ptype,"
        sql &= "userlogin,"
        sql &= "usrpassword,"
        sql &= "nodetype"
        sql &= ") values("

        sql &= "'" & SqlText(NODO.Name.ToUpper) & "',"
        sql &= "'" & SqlText(NODO.Address) & "',"
        ' Port goes in unquoted as a number.
        sql &= NODO.Port & ","
        sql &= "'" & SqlText(NODO.Tipo) & "',"
        sql &= "'" & SqlText(NODO.UsrLogin) & "',"
        sql &= "'" & SqlText(NODO.UsrPsw) & "',"
        sql &= "'" & SqlText(NODO.typeN) & "')"

        If BBL.ExecSqlOnDBLog(sql) <> ClassBBlogger.SqlState.ExecSqlOK Then
            ' On failure the form stays open so the user can retry.
            MsgBox(BBL.GetResource("String23"), vbExclamation)
        Else
            Me.Close()
        End If


    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Stopping first makes the tick fire only once.
        Timer1.Stop()
        Me.Close()
    End Sub

End Class
