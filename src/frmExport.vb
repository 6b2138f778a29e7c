''' <summary>
''' Exports every card file listed in the main window into one text or XML file.
''' </summary>
Public Class frmExport
    ''' <summary>
    ''' The main window whose list view rows each carry a vCardStream in Tag; every row there
    ''' becomes one exported entry.
    ''' </summary>
    Private frmCreator As frmMain

    Sub New(ByVal Creator As frmMain)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        frmCreator = Creator
        ' The exporters write the chosen keys in list order.
        lstFields.Items.Add(New TagExport("Name", "N"), True)
        lstFields.Items.Add(New TagExport("Formatted name", "FN"), True)
        lstFields.Items.Add(New TagExport("Phone", "TEL"), True)
        lstFields.Items.Add(New TagExport("Phone (work)", "TELWORK"), True)
        lstFields.Items.Add(New TagExport("Phone (home)", "TELHOME"), True)
        lstFields.Items.Add(New TagExport("Phone (cell)", "TELCELL"), True)
        lstFields.Items.Add(New TagExport("Phone (preferred)", "TELPREF"), True)
        lstFields.Items.Add(New TagExport("E-mail", "EMAIL"), True)
        lstFields.Items.Add(New TagExport("Address", "ADDRESS"), True)
        lstFields.Items.Add(New TagExport("URL", "URL"), True)
        lstFields.Items.Add(New TagExport("Note", "NOTE"), True)
        lstFields.Items.Add(New TagExport("Birthday", "BDAY"), True)

    End Sub

    Private Sub FormatChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoText.CheckedChanged, rdoXml.CheckedChanged, rdoXmlAll.CheckedChanged
        ' Fields are chosen for the first two formats; ungrouping applies to XML of all fields.
        lstFields.Enabled = Not rdoXmlAll.Checked
        chkUngroup.Enabled = rdoXmlAll.Checked
    End Sub

    Private Sub Browse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Both XML options share the XML filter; only the text option gets the .txt filter.
        dlgSave.Filter = IIf(rdoText.Checked, "Text files (*.txt)|*.txt", "XML files (*.xml)|*.xml")
        If dlgSave.ShowDialog() = Windows.Forms.DialogResult.OK Then txtFile.Text = dlgSave.FileName
    End Sub

    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' With no path typed, the save dialog opens first; if it is cancelled the path stays empty
        ' and the next line leaves without exporting.
        If txtFile.Text = "" Then Browse_Click(sender, e)
        If txtFile.Text = "" Then Exit Sub
        Try
            ' The all-fields XML exporter takes no key list and gets the ungroup choice per card;
            ' the other two exporters get the checked keys once, at CreateFile.
            If rdoXmlAll.Checked Then
                Dim exporter As New vCardDAL.xmlvCardAllExporter
                exporter.CreateFile(txtFile.Text)
                For Each item As ListViewItem In frmCreator.lvwView.Items
                    ' A row whose Tag is not a vCardStream makes CType throw, which the Catch
                    ' below reports.
                    exporter.ExportItem(CType(item.Tag, vCardDAL.vCardStream), chkUngroup.Checked)
                Next
                exporter.CloseFile()
            Else
                Dim keys As New List(Of String)
                ' Only ticked entries are collected, in their list order.
                For Each tag As TagExport In lstFields.CheckedItems
                    keys.Add(tag.TagCode)
                Next
                Dim exporter As vCardDAL.vCardExporter
                If rdoText.Checked Then
                    exporter = New vCardDAL.txtvCardExporter
                Else
                    exporter = New vCardDAL.xmlvCardExporter
                End If
                exporter.CreateFile(txtFile.Text, keys)
                For Each item As ListViewItem In frmCreator.lvwView.Items
                    exporter.ExportItem(CType(item.Tag, vCardDAL.vCardStream))
                Next
                exporter.CloseFile()
            End If
        Catch ex As Exception
            ' Any failure in creating, writing or closing the file is shown here, and the form
            ' stays open so the path or format can be changed and OK pressed again.
            MessageBox(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        ' The form closes only after every row has been written and the file closed.
        Close()
    End Sub
End Class
