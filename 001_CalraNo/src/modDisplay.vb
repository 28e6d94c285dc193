Imports Priritia.Messaging

''' <summary>
''' Builds the navigation tree of the management window and fills the list view for whichever branch
''' is chosen. addnode lays out fixed category nodes whose Tag values hold a single letter, and
''' addlist reads the last character of a code to decide which columns and rows to show. Fixed
''' branches list action items tagged with the branch letter plus a code, while the POP account,
''' redirect rule and message store branches walk shared data and tag each row with its array index.
''' Column widths come from frmManage.localListView's width rather than from the list passed in.
''' </summary>
Module modDisplay

    ''' <summary>
    ''' Each node's ImageIndex and SelectedImageIndex share one number, so its icon stays the same
    ''' when it is selected.
    ''' </summary>
    Function addnode(ByRef mytreeview As System.Windows.Forms.TreeView, ByRef strComputerName As String, ByRef strChildNum As String)
        Dim trnode As System.Windows.Forms.TreeNode
        Dim trparent As System.Windows.Forms.TreeNode
        ' Nodes are appended without clearing the tree, so a second call produces a second root;
        ' the root and computer nodes both carry tag "R", which no branch of addlist matches.
        trparent = mytreeview.Nodes.Add("Connector Management") : trparent.Tag = "R" : trparent.ImageIndex = 0 : trparent.SelectedImageIndex = 0
        trnode = trparent.Nodes.Add(strComputerName) : trnode.Tag = "R" : trnode.ImageIndex = 1 : trnode.SelectedImageIndex = 1
        ' From here on the computer node is the parent, so every category becomes its child rather
        ' than a child of the root.
        trparent = trnode
        'ROOT POP SETTINGS                
        '-cc
        trnode = trparent.Nodes.Add("Pop Account Settings") : trnode.Tag = "A" : trnode.ImageIndex = 2 : trnode.SelectedImageIndex = 2
        '-cc
        trnode = trparent.Nodes.Add("SMTP Server Settings") : trnode.Tag = "B" : trnode.ImageIndex = 3 : trnode.SelectedImageIndex = 3
        '-cc
        trnode = trparent.Nodes.Add("Options") : trnode.Tag = "D" : trnode.ImageIndex = 5 : trnode.SelectedImageIndex = 5
        '-cc
        trnode = trparent.Nodes.Add("Filters") : trnode.Tag = "H" : trnode.ImageIndex = 7 : trnode.SelectedImageIndex = 7
        '-cc
        trnode = trparent.Nodes.Add("Redirections") : trnode.Tag = "-Group1" : trnode.ImageIndex = 13 : trnode.SelectedImageIndex = 13
        ' The With target is fixed to the Redirections node when the block starts; reassigning
        ' trnode inside does not move it, so Sender and Recipient both become children of
        ' Redirections.
        With trnode
            ' Tags "E" and "F" select the sender and recipient rule lists in addlist.
            trnode = .Nodes.Add("Sender") : trnode.Tag = "E" : trnode.ImageIndex = 10 : trnode.SelectedImageIndex = 10
            '-cc end
            trnode = .Nodes.Add("Recipient") : trnode.Tag = "F" : trnode.ImageIndex = 9 : trnode.SelectedImageIndex = 9
        End With
        '-cc end

    
        '-cc
        trnode = trparent.Nodes.Add("Message Store") : trnode.Tag = "-Group2" : trnode.ImageIndex = 12 : trnode.SelectedImageIndex = 12
        ' Failed (tag "K") sits under Message Store the same way; if "-Group2" were passed to
        ' addlist, its last character "2" matches no branch and the list is just emptied.
        With trnode
            trnode = .Nodes.Add("Failed") : trnode.Tag = "K" : trnode.ImageIndex = 11 : trnode.SelectedImageIndex = 11
        End With
        '-cc end
        '-cc
        trnode = trparent.Nodes.Add("Advanced Features") : trnode.Tag = "L" : trnode.ImageIndex = 5 : trnode.SelectedImageIndex = 5
        '-cc
        trnode = trparent.Nodes.Add("Monitoring and Status") : trnode.Tag = "I" : trnode.ImageIndex = 8 : trnode.SelectedImageIndex = 8
        '-cc
        trnode = trparent.Nodes.Add("Service Control") : trnode.Tag = "C" : trnode.ImageIndex = 4 : trnode.SelectedImageIndex = 4
        '-cc
        trnode = trparent.Nodes.Add("Activation") : trnode.Tag = "G" : trnode.ImageIndex = 6 : trnode.SelectedImageIndex = 6

    End Function

    ''' <summary>
    ''' Clears the items, then rebuilds columns and rows for the branch named by the final character
    ''' of strChildNum; a character that matches no branch leaves the list empty with its previous
    ''' columns. For example, "-Group1" ends in "1" and shows nothing, while "A" lists the POP
    ''' accounts.
    ''' </summary>
    Function addlist(ByRef mylistview As System.Windows.Forms.ListView, ByRef strChildNum As String)
        Dim mylistviewitem As System.Windows.Forms.ListViewItem
        Dim strTag As String
        Dim intCount As Integer = 0
        Dim mymessagestore As MessageStore

        ' Inside this With, bare .Add calls act on the list's Items collection.
        With mylistview.Items
            .Clear()
            ' Only the last character counts, so a code such as "H8" selects the filters branch
            ' just as "H" does.
            strTag = Right(strChildNum, 1)
            If strTag = "A" Then 'pop accounts
                ' With a 500-pixel localListView the columns are CInt(500/2.5)=200 and 400 pixels,
                ' together 1.2 times that control's width.
                mylistview.Columns.Clear() : mylistview.Columns.Add("POP Account", CInt(frmManage.localListView.Width / 2.5), HorizontalAlignment.Left) : mylistview.Columns.Add("Redirected to", CInt(frmManage.localListView.Width / 2.5 * 2), HorizontalAlignment.Left)
                ' POPaccounts is read from index 0, and the first blank AccountName ends the list,
                ' so entries after a blank one are never shown.
                For intCount = 0 To FileMain.POPaccounts.GetLength(0) - 1
                    If FileMain.POPaccounts(intCount).AccountName = "" Then Exit For
                    ' Tag "X" plus the array index, e.g. "X3" for POPaccounts(3), links the row
                    ' back to its account.
                    mylistviewitem = mylistview.Items.Add(FileMain.POPaccounts(intCount).AccountName) : mylistviewitem.Tag = "X" + Trim(Str(intCount))
                    ' A blank local address shows the global host text in the second column, with
                    ' icon 30 when disabled and 0 when enabled.
                    If Trim(FileMain.POPaccounts(intCount).LocalUserEmail) = "" Then
                        mylistviewitem.SubItems.Add("Global ISP mail host/Automatic")
                        If FileMain.POPaccounts(intCount).boolDisabled = True Then mylistviewitem.ImageIndex = 30 Else mylistviewitem.ImageIndex = 0
                    Else
                        ' Accounts with a local address use icon 31 when disabled and 1 when
                        ' enabled.
                        If FileMain.POPaccounts(intCount).boolDisabled = True Then mylistviewitem.ImageIndex = 31 Else mylistviewitem.ImageIndex = 1
                        mylistviewitem.SubItems.Add(FileMain.POPaccounts(intCount).LocalUserEmail)
                    End If
                Next intCount
                'SMTP
                '---------------------------------------------------------------------------------------------------------------
            ElseIf strTag = "B" Then ' SMTP settings
                mylistview.Columns.Clear() : mylistview.Columns.Add("Name", CInt(frmManage.localListView.Width / 2.5), HorizontalAlignment.Left) : mylistview.Columns.Add("Comment", CInt(frmManage.localListView.Width / 2.5 * 2), HorizontalAlignment.Left)
                mylistview.Items.Clear()
                ' Each action row's Tag is the branch letter plus a code fixed to that action, not
                ' to its position: Alert comes first yet carries B2.
                mylistviewitem = .Add("Alert SMTP Properties") : mylistviewitem.Tag = "B2" : mylistviewitem.SubItems.Add("Configure SMTP settings for alerts") : mylistviewitem.ImageIndex = 19
                mylistviewitem = .Add("Routing SMTP Properties") : mylistviewitem.Tag = "B1" : mylistviewitem.SubItems.Add("Configure SMTP settings for mail routing") : mylistviewitem.ImageIndex = 2
                'SERVICE CONTROL
                '---------------------------------------------------------------------------------------------------------------
            ElseIf strTag = "C" Then ' Service
                mylistview.Columns.Clear() : mylistview.Columns.Add("Name", CInt(frmManage.localListView.Width / 2.5), HorizontalAlignment.Left) : mylistview.Columns.Add("Comment", CInt(frmManage.localListView.Width / 2.5 * 2), HorizontalAlignment.Left)
                mylistview.Items.Clear()
                mylistviewitem = .Add("Start") : mylistviewitem.Tag = "C1" : mylistviewitem.SubItems.Add("Start the service") : mylistviewitem.ImageIndex = 3
                mylistviewitem = .Add("Stop") : mylistviewitem.Tag = "C2" : mylistviewitem.SubItems.Add("Stop the service") : mylistviewitem.ImageIndex = 4
                'OPTIONS
                '----------------------------------------------------------------------------------------------------------------
            ElseIf strTag = "D" Then ' options
                mylistview.Columns.Clear() : mylistview.Columns.Add("Name", CInt(frmManage.localListView.Width / 2.5), HorizontalAlignment.Left) : mylistview.Columns.Add("Comment", CInt(frmManage.localListView.Width / 2.5 * 2), HorizontalAlignment.Left)
                mylistview.Items.Clear()
                ' Rows are in label order while their tags D1 to D5 keep fixed codes.
                mylistviewitem = .Add("Internet Connectivity") : mylistviewitem.Tag = "D4" : mylistviewitem.SubItems.Add("Before routing mail, determine if an Internet connection is verified") : mylistviewitem.ImageIndex = 8
                mylistviewitem = .Add("Retrieve Mail") : mylistviewitem.Tag = "D2" : mylistviewitem.SubItems.Add("Force mail retrieval") : mylistviewitem.ImageIndex = 6
                mylistviewitem = .Add("Schedule") : mylistviewitem.Tag = "D1" : mylistviewitem.SubItems.Add("Schedule frequency of mail download") : mylistviewitem.ImageIndex = 5
                mylistviewitem = .Add("Timeout Values") : mylistviewitem.Tag = "D5" : mylistviewitem.SubItems.Add("Change the default timeout values for routing") : mylistviewitem.ImageIndex = 10
                mylistviewitem = .Add("Undeliverable Mail") : mylistviewitem.Tag = "D3" : mylistviewitem.SubItems.Add("Change how mail is returned to sender") : mylistviewitem.ImageIndex = 7
                'SEND REDIRECT 
                '----------------------------------------------------------------------------------------------------------------
            ElseIf strTag = "E" Then ' from send
                mylistview.Columns.Clear() : mylistview.Columns.Add("Sender", CInt(frmManage.localListView.Width / 2.5), HorizontalAlignment.Left) : mylistview.Columns.Add("Redirect to", CInt(frmManage.localListView.Width / 2.5 * 2), HorizontalAlignment.Left)
                mylistview.Items.Clear()
                ' Rules are read from index 0 until the first empty strOrgEmail; later entries are
                ' not listed.
                With FileRulesSend
                    For intCount = 0 To .strRules.GetLength(0) - 1
                        If .strRules(intCount).strOrgEmail = "" Then Exit For
                        mylistviewitem = mylistview.Items.Add(.strRules(intCount).strOrgEmail)
                        ' Tag "E" plus the rule index, e.g. "E0" for the first rule, ties the row
                        ' to its entry in FileRulesSend.
                        mylistviewitem.Tag = "E" + Trim(Str(intCount)) : mylistviewitem.ImageIndex = 22
                        mylistviewitem.SubItems.Add(.strRules(intCount).strNewEmail)
                    Next
                End With
                'RECIPIENT REDIRECT SECTION
                '-----------------------------------------------------------------------------------
            ElseIf strTag = "F" Then '
                ' Recipient rules follow the sender pattern with tag prefix "F" and icon 21, read
                ' from FileRulesRcpt.
                mylistview.Columns.Clear() : mylistview.Columns.Add("Original Recipient", CInt(frmManage.localListView.Width / 2.5), HorizontalAlignment.Left) : mylistview.Columns.Add("Redirect to", CInt(frmManage.localListView.Width / 2.5 * 2), HorizontalAlignment.Left)
                mylistview.Items.Clear()
                With FileRulesRcpt
                    For intCount = 0 To .strRules.GetLength(0) - 1
                        If .strRules(intCount).strOrgEmail = "" Then Exit For
                        mylistviewitem = mylistview.Items.Add(.strRules(intCount).strOrgEmail)
                        mylistviewitem.Tag = "F" + Trim(Str(intCount)) : mylistviewitem.ImageIndex = 21
                        mylistviewitem.SubItems.Add(.strRules(intCount).strNewEmail)
                    Next
                End With
                'ACTIVATION
                '--------------------------------------------------------------------------------------------
            ElseIf strTag = "G" Then ' activation
                mylistview.Columns.Clear() : mylistview.Columns.Add("Name", CInt(frmManage.localListView.Width / 2.5), HorizontalAlignment.Left) : mylistview.Columns.Add("Comment", CInt(frmManage.localListView.Width / 2.5 * 2), HorizontalAlignment.Left)
                mylistview.Items.Clear()
                ' Activation actions are tagged G1 to G3 in display order.
                mylistviewitem = .Add("Information") : mylistviewitem.Tag = "G1" : mylistviewitem.SubItems.Add("View current license status") : mylistviewitem.ImageIndex = 11
                mylistviewitem = .Add("Purchase") : mylistviewitem.Tag = "G2" : mylistviewitem.SubItems.Add("Purchase a activation key") : mylistviewitem.ImageIndex = 12
                mylistviewitem = .Add("Activate") : mylistviewitem.Tag = "G3" : mylistviewitem.SubItems.Add("Activate a currently purchased key") : mylistviewitem.ImageIndex = 13
                'FILTERS
                '-----------------------------------------------------------------------------------------------------------
            ElseIf strTag = "H" Then ' filters
                mylistview.Columns.Clear() : mylistview.Columns.Add("Name", CInt(frmManage.localListView.Width / 2.5), HorizontalAlignment.Left) : mylistview.Columns.Add("Comment", CInt(frmManage.localListView.Width / 2.5 * 2), HorizontalAlignment.Left)
                mylistview.Items.Clear()
                ' Filter tags run H1 to H9 plus HA, each unique within the branch, while their
                ' rows follow the label order.
                mylistviewitem = .Add("Filter Properties") : mylistviewitem.Tag = "H2" : mylistviewitem.SubItems.Add("Configure the global filter properties") : mylistviewitem.ImageIndex = 18
                mylistviewitem = .Add("Auto Keywords") : mylistviewitem.Tag = "H8" : mylistviewitem.SubItems.Add("Filter message with a provided keyword list") : mylistviewitem.ImageIndex = 26
                mylistviewitem = .Add("Attachments") : mylistviewitem.Tag = "H9" : mylistviewitem.SubItems.Add("Filter a message by attachment/content") : mylistviewitem.ImageIndex = 29
                mylistviewitem = .Add("Black List") : mylistviewitem.Tag = "H4" : mylistviewitem.SubItems.Add("Black List a domain or email address") : mylistviewitem.ImageIndex = 17
                mylistviewitem = .Add("DNS Lookup") : mylistviewitem.Tag = "H3" : mylistviewitem.SubItems.Add("Do a DNS lookup on the domain of a sender") : mylistviewitem.ImageIndex = 16
                mylistviewitem = .Add("DNS Blacklist Lookup") : mylistviewitem.Tag = "H6" : mylistviewitem.SubItems.Add("Do a DNS lookup to a black list server on the Internet") : mylistviewitem.ImageIndex = 25
                mylistviewitem = .Add("Keywords") : mylistviewitem.Tag = "H1" : mylistviewitem.SubItems.Add("Filter a message by a keyword") : mylistviewitem.ImageIndex = 15
                mylistviewitem = .Add("Subject") : mylistviewitem.Tag = "HA" : mylistviewitem.SubItems.Add("Find keywords in the Subject line") : mylistviewitem.ImageIndex = 23
                mylistviewitem = .Add("Translational") : mylistviewitem.Tag = "H5" : mylistviewitem.SubItems.Add("Find hidden keywords in messages") : mylistviewitem.ImageIndex = 23
                mylistviewitem = .Add("White List") : mylistviewitem.Tag = "H7" : mylistviewitem.SubItems.Add("Accept a domain or email adddress") : mylistviewitem.ImageIndex = 24
                'SERVICE MONITORING AND STATUS
                '-------------------------------------------------------------------------------------------------------
            ElseIf strTag = "I" Then ' status
                mylistview.Columns.Clear() : mylistview.Columns.Add("Name", CInt(frmManage.localListView.Width / 2.5), HorizontalAlignment.Left) : mylistview.Columns.Add("Comment", CInt(frmManage.localListView.Width / 2.5 * 2), HorizontalAlignment.Left)
                mylistview.Items.Clear()
                ' Monitoring actions carry tags I1 and I2.
                mylistviewitem = .Add("Alert Properties") : mylistviewitem.Tag = "I1" : mylistviewitem.SubItems.Add("Alert configuration and settings") : mylistviewitem.ImageIndex = 20
                mylistviewitem = .Add("Logging Mode") : mylistviewitem.Tag = "I2" : mylistviewitem.SubItems.Add("Modify logging detail in the event log") : mylistviewitem.ImageIndex = 9
                'FIELD STORE
                '-------------------------------------------------------------------------------------------------------
            ElseIf strTag = "J" Then ' field
            ElseIf strTag = "K" Then ' Message Store
                mylistview.Columns.Clear() : mylistview.Columns.Add("Message", CInt(frmManage.localListView.Width / 2.5), HorizontalAlignment.Left) : mylistview.Columns.Add("Size", CInt(frmManage.localListView.Width / 2.5 * 2), HorizontalAlignment.Left)
                mylistview.Items.Clear()
                Dim strArray() As String
                ' A new MessageStore is created on every refresh of this branch.
                mymessagestore = New MessageStore()
                mymessagestore.strClassPassword = "--GALROZA--"
                ' GenerateMessageArray fills strArray through its argument; the loop then takes
                ' MessageCount as the number of entries to read instead of the array's own length.
                mymessagestore.GenerateMessageArray(strArray)
                For intCount = 0 To mymessagestore.MessageCount - 1
                    mylistviewitem = .Add(strArray(intCount))
                    mylistviewitem.Tag = "K" + Trim(Str(intCount))
                    ' The Size column shows MessageSize, looked up by the message's name and
                    ' converted with CStr.
                    mylistviewitem.SubItems.Add(CStr(mymessagestore.MessageSize(strArray(intCount))))
                    mylistviewitem.ImageIndex = 32
                Next
                'ADVANCED FEATURES SECTION
                '-------------------------------------------------------------------------------------
            ElseIf strTag = "L" Then ' Advanced Features
                ' The items were already cleared at the top of the With block, so this branch only
                ' resets the columns before adding rows.
                mylistview.Columns.Clear() : mylistview.Columns.Add("Name", CInt(frmManage.localListView.Width / 2.5), HorizontalAlignment.Left) : mylistview.Columns.Add("Comment", CInt(frmManage.localListView.Width / 2.5 * 2), HorizontalAlignment.Left)
                ' Rows are tagged L1, L7, L8 and L6 in display order.
                mylistviewitem = .Add("User Scripts") : mylistviewitem.Tag = "L1" : mylistviewitem.SubItems.Add("Provides an extension to allow VBScript and JScript file to run") : mylistviewitem.ImageIndex = 9
                mylistviewitem = .Add("Message Trottling") : mylistviewitem.Tag = "L7" : mylistviewitem.SubItems.Add("Throttle how many messages are download per account per query") : mylistviewitem.ImageIndex = 27
                mylistviewitem = .Add("Size Trottling") : mylistviewitem.Tag = "L8" : mylistviewitem.SubItems.Add("Throttle the size of each message") : mylistviewitem.ImageIndex = 27
                mylistviewitem = .Add("Triggers") : mylistviewitem.Tag = "L6" : mylistviewitem.SubItems.Add("Execute an application before and after a query") : mylistviewitem.ImageIndex = 28

            End If
        End With
        
    End Function


End Module
