using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace AvaTax_for_Sage_50
{
    public partial class formConfiguration : Form
    {

        private void btnShowServerEventLog_Click(object sender, EventArgs e)
        {
            this.Cursor = Cursors.WaitCursor;

            List<Avalara.AvaTax.RestClient.AuditModel> auditRecords;
            var d = DateAndTime.Now;
            var d1 = d.AddHours(-1);
            var startDate = d1.ToUniversalTime().ToString("u"); 
            var endDate = d.ToUniversalTime().ToString("u");
            Interaction.MsgBox(startDate + "\r\n" + endDate);

            try
            {
                auditRecords = Global1.gblLocalClient.AuditAccount(Conversions.ToInteger(Global1.gblAvalaraAccount), startDate, endDate, 30, 0).value.ToList();
                if (auditRecords.Count == 0)
                {
                    Interaction.MsgBox("No transactions found.");
                }

                foreach (var noVariable in auditRecords)
                {
                    var auditRecord = noVariable;
                    string msg = null;
                    msg = "Transaction ID:  " + auditRecord.transactionId;
                    msg += "\r\nAccountID:  " + auditRecord.accountId;
                    if (auditRecord.ipAddress != null)
                    {
                        msg += "\r\nIP Address:  " + auditRecord.ipAddress;
                    }
                    if (auditRecord.machineName != null)
                    {
                        msg += "\r\nMachine Name:  " + auditRecord.machineName;
                    }
                    if (auditRecord.clientName != null)
                    {
                        msg += "\r\nClient:  " + auditRecord.clientName;
                    }
                    if (auditRecord.clientVersion != null)
                    {
                        msg += "\r\n, Version:  " + auditRecord.clientVersion;
                    }
                    if (auditRecord.adapterVersion != null)
                    {
                        msg += "\r\nAdapter Version:  " + auditRecord.adapterVersion;
                    }
                    if (auditRecord.serverName != null)
                    {
                        msg += "\r\nServer:  " + auditRecord.serverName;
                    }
                    if (auditRecord.serverVersion != null)
                    {
                        msg += "\r\n, Version:  " + auditRecord.serverVersion;
                    }

                    if (auditRecord.referenceId != null)
                    {
                        msg += "\r\nReference Id: " + auditRecord.referenceId;
                    }
                    if (auditRecord.severityLevelId != null)
                    {
                        msg += "\r\nSeverity Level Id: " + auditRecord.severityLevelId;
                    }

                    Interaction.MsgBox(msg, MsgBoxStyle.OkOnly, "Audit Information");
                }
            }
            catch (Avalara.AvaTax.RestClient.AvaTaxError ex)
            {
                var err = ex;
                Global1.ShowAvataxError("Show Server Event Log", err);
            }
            catch (Exception ex)
            {
                Interaction.MsgBox("Error getting Account data:\r\n" + ex.Message);
            }

            auditRecords = null;
            this.Cursor = System.Windows.Forms.Cursors.Default;
        }

        private void TabControl1_Selecting(object sender, System.Windows.Forms.TabControlCancelEventArgs e)
        {
            
            if (ReconnectToServer)
            {
                ReconnectToServer = false;
                Global1.gblLocalClient = null;
                AvalaraOperations.InitializeClientService();

            }

            if (!Global1.SecurityDataSpecified())
            {
                switch (TabControl1.SelectedIndex)
                {
                    case 2:
                    case 3:
                    case 4:
                        string msg;
                        if ((Global1.gblSage50CompanyName ?? "") == (""))
                        {
                            msg = "You need to complete the information on the Sage50 and Connection tabs ";
                        }
                        else
                        {
                            msg = "You need to complete the information on the Connection tab ";
                        }
                        msg += "before you can access this tab";
                        Interaction.MsgBox(msg);
                        e.Cancel = true;
                        break;
                }
            }
            else
            {
                switch (TabControl1.SelectedIndex)
                {
                    case 2:
                    case 3:
                    case 4:
                        if ((Global1.gblSage50CompanyName ?? "") == (""))
                        {
                            Interaction.MsgBox("You need to complete the information on the Sage50 tab before you can access this tab");
                            e.Cancel = true;
                        }
                        break;
                }

            }


        }

        private void formConfiguration_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if(ReconnectToServer)
            {
                Global1.gblLocalClient = null;
                AvalaraOperations.InitializeClientService();
            }
        }
    }
}
