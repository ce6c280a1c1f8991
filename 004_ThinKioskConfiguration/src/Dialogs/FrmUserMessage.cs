using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Configuration.Properties;

namespace ThinKiosk.Configuration.Dialogs
{
    /// <summary>
    /// Edits a user message (title, message lines, message type). OK gives UpdatedMessage, a new copy;
    /// the message the caller passed in is left unchanged.
    /// </summary>
    internal class FrmUserMessage : XtraForm
    {
        private readonly TextEdit teTitle = new TextEdit { Location = new Point(12, 30), Size = new Size(440, 20), Name = "teTitle" };
        private readonly MemoEdit meMessage = new MemoEdit { Location = new Point(12, 76), Size = new Size(440, 150), Name = "meMessage" };
        private readonly ComboBoxEdit cbeType = new ComboBoxEdit { Location = new Point(12, 252), Size = new Size(200, 20), Name = "cbeType" };
        private readonly SimpleButton sbOK = new SimpleButton { Text = "OK", Location = new Point(296, 286), Size = new Size(75, 23), Name = "sbOK" };
        private readonly SimpleButton sbCancel = new SimpleButton { Text = "Cancel", Location = new Point(377, 286), Size = new Size(75, 23), DialogResult = DialogResult.Cancel, Name = "sbCancel" };

        public FrmUserMessage(string title, UserMessageLang message)
        {
            Text = title;
            ClientSize = new Size(464, 321);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Icon = Icon.FromHandle(Resources.Profile_16px.GetHicon());
            AcceptButton = sbOK;
            CancelButton = sbCancel;
            cbeType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            foreach (MessageType type in Enum.GetValues(typeof(MessageType))) cbeType.Properties.Items.Add(type);
            teTitle.Text = message?.Title ?? string.Empty;
            meMessage.Lines = message?.Message?.ToArray() ?? new string[0];
            cbeType.SelectedItem = message?.MessageType ?? default(MessageType);
            Controls.AddRange(new Control[]
            {
                new LabelControl { Text = "Title:", Location = new Point(12, 12) }, teTitle,
                new LabelControl { Text = "Message:", Location = new Point(12, 58) }, meMessage,
                new LabelControl { Text = "Message Type:", Location = new Point(12, 234) }, cbeType,
                sbOK, sbCancel
            });
            sbOK.Click += sbOK_Click;
        }

        public UserMessageLang UpdatedMessage { get; private set; }

        private void sbOK_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrWhiteSpace(teTitle.Text) || string.IsNullOrWhiteSpace(meMessage.Text))
            {
                XtraMessageBox.Show("Please enter a title and a message.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            UpdatedMessage = new UserMessageLang
            {
                Title = teTitle.Text,
                Message = meMessage.Lines.ToList(),
                MessageType = cbeType.SelectedItem is MessageType type ? type : default(MessageType)
            };
            DialogResult = DialogResult.OK;
        }
    }
}
