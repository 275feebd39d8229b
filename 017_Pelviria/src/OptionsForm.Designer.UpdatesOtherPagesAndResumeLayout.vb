Partial Class OptionsForm
    Inherits Classes.DpiAwareForm

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionsForm))
        Me.Label1.Location = New System.Drawing.Point(42, 394)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 20)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "Sender email address"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSMTPServer
        '
        Me.lblSMTPServer.Location = New System.Drawing.Point(80, 150)
        Me.lblSMTPServer.Name = "lblSMTPServer"
        Me.lblSMTPServer.Size = New System.Drawing.Size(92, 20)
        Me.lblSMTPServer.TabIndex = 0
        Me.lblSMTPServer.Text = "SMTP Server"
        Me.lblSMTPServer.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tpUpdates
        '
        Me.tpUpdates.BackColor = System.Drawing.SystemColors.Control
        Me.tpUpdates.Controls.Add(Me.TextBox28)
        Me.tpUpdates.Controls.Add(Me.cbGeneralUpdatesEnabled)
        Me.tpUpdates.Controls.Add(Me.PictureBox33)
        Me.tpUpdates.Controls.Add(Me.Label124)
        Me.tpUpdates.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tpUpdates.Location = New System.Drawing.Point(4, 24)
        Me.tpUpdates.Name = "tpUpdates"
        Me.tpUpdates.Padding = New System.Windows.Forms.Padding(3)
        Me.tpUpdates.Size = New System.Drawing.Size(520, 482)
        Me.tpUpdates.TabIndex = 3
        Me.tpUpdates.Text = "Updates"
        '
        'TextBox28
        '
        Me.TextBox28.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox28.Location = New System.Drawing.Point(91, 29)
        Me.TextBox28.Multiline = True
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.ReadOnly = True
        Me.TextBox28.Size = New System.Drawing.Size(420, 114)
        Me.TextBox28.TabIndex = 65
        Me.TextBox28.Text = resources.GetString("TextBox28.Text")
        '
        'cbGeneralUpdatesEnabled
        '
        Me.cbGeneralUpdatesEnabled.Location = New System.Drawing.Point(39, 147)
        Me.cbGeneralUpdatesEnabled.Name = "cbGeneralUpdatesEnabled"
        Me.cbGeneralUpdatesEnabled.Size = New System.Drawing.Size(428, 71)
        Me.cbGeneralUpdatesEnabled.TabIndex = 59
        Me.cbGeneralUpdatesEnabled.Text = "Periodically check for updates and notify me when an update is available"
        Me.cbGeneralUpdatesEnabled.UseVisualStyleBackColor = True
        '
        'PictureBox33
        '
        Me.PictureBox33.Image = CType(resources.GetObject("PictureBox33.Image"), System.Drawing.Image)
        Me.PictureBox33.Location = New System.Drawing.Point(11, 11)
        Me.PictureBox33.Name = "PictureBox33"
        Me.PictureBox33.Size = New System.Drawing.Size(74, 71)
        Me.PictureBox33.TabIndex = 58
        Me.PictureBox33.TabStop = False
        '
        'Label124
        '
        Me.Label124.AutoSize = True
        Me.Label124.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label124.Location = New System.Drawing.Point(91, 11)
        Me.Label124.Name = "Label124"
        Me.Label124.Size = New System.Drawing.Size(87, 15)
        Me.Label124.TabIndex = 56
        Me.Label124.Text = "Pelviria Updates"
        '
        'tpOther
        '
        Me.tpOther.BackColor = System.Drawing.SystemColors.Control
        Me.tpOther.Controls.Add(Me.TextBox29)
        Me.tpOther.Controls.Add(Me.cbCALDARIAEnableTaskScheduler)
        Me.tpOther.Controls.Add(Me.PictureBox11)
        Me.tpOther.Controls.Add(Me.Label15)
        Me.tpOther.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tpOther.Location = New System.Drawing.Point(4, 24)
        Me.tpOther.Name = "tpOther"
        Me.tpOther.Padding = New System.Windows.Forms.Padding(3)
        Me.tpOther.Size = New System.Drawing.Size(520, 482)
        Me.tpOther.TabIndex = 5
        Me.tpOther.Text = "Task Scheduler"
        '
        'TextBox29
        '
        Me.TextBox29.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox29.Location = New System.Drawing.Point(87, 36)
        Me.TextBox29.Multiline = True
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.ReadOnly = True
        Me.TextBox29.Size = New System.Drawing.Size(420, 98)
        Me.TextBox29.TabIndex = 66
        Me.TextBox29.Text = resources.GetString("TextBox29.Text")
        '
        'cbCALDARIAEnableTaskScheduler
        '
        Me.cbCALDARIAEnableTaskScheduler.Location = New System.Drawing.Point(90, 138)
        Me.cbCALDARIAEnableTaskScheduler.Name = "cbCALDARIAEnableTaskScheduler"
        Me.cbCALDARIAEnableTaskScheduler.Size = New System.Drawing.Size(141, 19)
        Me.cbCALDARIAEnableTaskScheduler.TabIndex = 64
        Me.cbCALDARIAEnableTaskScheduler.Text = "Enable Task Scheduler"
        Me.cbCALDARIAEnableTaskScheduler.UseVisualStyleBackColor = True
        '
        'PictureBox11
        '
        Me.PictureBox11.Image = CType(resources.GetObject("PictureBox11.Image"), System.Drawing.Image)
        Me.PictureBox11.Location = New System.Drawing.Point(7, 18)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(63, 58)
        Me.PictureBox11.TabIndex = 62
        Me.PictureBox11.TabStop = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label15.Location = New System.Drawing.Point(87, 18)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(90, 15)
        Me.Label15.TabIndex = 59
        Me.Label15.Text = "Task Scheduler"
        '
        'OptionsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(662, 691)
        Me.Controls.Add(Me.tcMain)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OptionsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.tcMain.ResumeLayout(False)
        Me.tpCustomers.ResumeLayout(False)
        Me.tcCustomers.ResumeLayout(False)
        Me.tpCustomersPhoneDialing.ResumeLayout(False)
        Me.tpCustomersPhoneDialing.PerformLayout()
        CType(Me.PelviriaHelpButton11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpCustomerTypes.ResumeLayout(False)
        Me.tpCustomerTypes.PerformLayout()
        CType(Me.PelviriaHelpButton12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCustomerTypes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpCustomersPostcode.ResumeLayout(False)
        Me.tpCustomersPostcode.PerformLayout()
        CType(Me.PelviriaHelpButton13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox23, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpCustomersAdvanced.ResumeLayout(False)
        Me.tpCustomersAdvanced.PerformLayout()
        CType(Me.PelviriaHelpButton14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox16, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpFinance.ResumeLayout(False)
        Me.tcFinance.ResumeLayout(False)
        Me.tpPaymentRouting.ResumeLayout(False)
        Me.tpPaymentRouting.PerformLayout()
        CType(Me.PelviriaHelpButton7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox22, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpPaymentTerms.ResumeLayout(False)
        Me.tpPaymentTerms.PerformLayout()
        CType(Me.PelviriaHelpButton8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPaymentTerms, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpCreditControl.ResumeLayout(False)
        Me.tpCreditControl.PerformLayout()
        Me.pnCreditControl.ResumeLayout(False)
        Me.pnCreditControl.PerformLayout()
        CType(Me.PelviriaHelpButton23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpFinanceRegionalSettings.ResumeLayout(False)
        Me.tpFinanceRegionalSettings.PerformLayout()
        CType(Me.PelviriaHelpButton10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFinanceRegionReceiptCode.ResumeLayout(False)
        Me.gbFinanceRegionReceiptCode.PerformLayout()
        CType(Me.PictureBox28, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpPaymentSense.ResumeLayout(False)
        Me.tpPaymentSense.PerformLayout()
        CType(Me.PelviriaHelpButton9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnFinancePaymentSenseControls.ResumeLayout(False)
        Me.pnFinancePaymentSenseControls.PerformLayout()
        CType(Me.PictureBox25, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpQuotesInvoices.ResumeLayout(False)
        Me.tcOrdersAndQuotes.ResumeLayout(False)
        Me.tpOrderStatuses.ResumeLayout(False)
        Me.tpOrderStatuses.PerformLayout()
        CType(Me.PelviriaHelpButton4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvOrderStatuses, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpOrderTypes.ResumeLayout(False)
        Me.tpOrderTypes.PerformLayout()
        CType(Me.PelviriaHelpButton5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvOrderTypes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpOrdersQuotesAdvanced.ResumeLayout(False)
        Me.tpOrdersQuotesAdvanced.PerformLayout()
        CType(Me.PelviriaHelpButton6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox18, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpEPOS.ResumeLayout(False)
        Me.tcEPOSOptions.ResumeLayout(False)
        Me.tpEPOSOptionsReceiptPrinter.ResumeLayout(False)
        Me.tpEPOSOptionsReceiptPrinter.PerformLayout()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpEPOSOptionsPoleDisplay.ResumeLayout(False)
        Me.tpEPOSOptionsPoleDisplay.PerformLayout()
        CType(Me.PelviriaHelpButton2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPoleCharacters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPoleLines, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudComPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpPOSAdvanced.ResumeLayout(False)
        Me.tpPOSAdvanced.PerformLayout()
        CType(Me.PelviriaHelpButton3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox32, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpProducts.ResumeLayout(False)
        Me.tcProducts.ResumeLayout(False)
        Me.tpDefaultMargins.ResumeLayout(False)
        Me.tpDefaultMargins.PerformLayout()
        CType(Me.PelviriaHelpButton16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvDefaultMargins, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpProductInfo.ResumeLayout(False)
        Me.tpProductInfo.PerformLayout()
        CType(Me.PelviriaHelpButton17, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnProductsInfoResizeControls.ResumeLayout(False)
        Me.pnProductsInfoResizeControls.PerformLayout()
        CType(Me.PictureBox27, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpAssemblies.ResumeLayout(False)
        Me.tpAssemblies.PerformLayout()
        CType(Me.PelviriaHelpButton24, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnAssemblyControls.ResumeLayout(False)
        CType(Me.PictureBox24, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpLoyaltyPoints.ResumeLayout(False)
        Me.tpLoyaltyPoints.PerformLayout()
        CType(Me.dgvLoyaltyPoints, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox34, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpProductsAdvanced.ResumeLayout(False)
        Me.tpProductsAdvanced.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox29, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PelviriaHelpButton18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox17, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpPurchasing.ResumeLayout(False)
        Me.tcPurchases.ResumeLayout(False)
        Me.tpPurchasesTypes.ResumeLayout(False)
        Me.tpPurchasesTypes.PerformLayout()
        CType(Me.PelviriaHelpButton19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPurchaseTypes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpAutoPurchaser.ResumeLayout(False)
        Me.tpAutoPurchaser.PerformLayout()
        CType(Me.PictureBox31, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpPurchasesAdvanced.ResumeLayout(False)
        Me.tpPurchasesAdvanced.PerformLayout()
        CType(Me.PelviriaHelpButton20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox19, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpGeneral.ResumeLayout(False)
        Me.tcGeneral.ResumeLayout(False)
        Me.tpDocumentManagement.ResumeLayout(False)
        Me.tpDocumentManagement.PerformLayout()
        CType(Me.PelviriaHelpButton21, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnDocumentsRootPath.ResumeLayout(False)
        Me.pnDocumentsRootPath.PerformLayout()
        CType(Me.PictureBox26, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpEmail.ResumeLayout(False)
        Me.tpEmail.PerformLayout()
        CType(Me.PelviriaHelpButton22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpUpdates.ResumeLayout(False)
        Me.tpUpdates.PerformLayout()
        CType(Me.PictureBox33, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpOther.ResumeLayout(False)
        Me.tpOther.PerformLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
