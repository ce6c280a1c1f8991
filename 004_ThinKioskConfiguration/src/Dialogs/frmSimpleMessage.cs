using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using ThinKiosk.Configuration.Properties;

namespace ThinKiosk.Configuration.Dialogs
{
    /// <summary>
    /// Edits a message title and body; OK gives UpdatedTitle and UpdatedMessage.
    /// </summary>
    internal class frmSimpleMessage : XtraForm
    {
        private readonly TextEdit teTitle = new TextEdit { Location = new Point(12, 30), Size = new Size(440, 20), Name = "teTitle" };
        private readonly MemoEdit meMessage = new MemoEdit { Location = new Point(12, 76), Size = new Size(440, 150), Name = "meMessage" };
        private readonly SimpleButton sbOK = new SimpleButton { Text = "OK", Location = new Point(296, 238), Size = new Size(75, 23), Name = "sbOK" };
        private readonly SimpleButton sbCancel = new SimpleButton { Text = "Cancel", Location = new Point(377, 238), Size = new Size(75, 23), DialogResult = DialogResult.Cancel, Name = "sbCancel" };

        public frmSimpleMessage(string title, string messageTitle, string messageBody)
        {
            Text = title;
            ClientSize = new Size(464, 273);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Icon = Icon.FromHandle(Resources.Profile_16px.GetHicon());
            AcceptButton = sbOK;
            CancelButton = sbCancel;
            teTitle.Text = UpdatedTitle = messageTitle ?? string.Empty;
            meMessage.Text = UpdatedMessage = messageBody ?? string.Empty;
            Controls.AddRange(new Control[]
            {
                new LabelControl { Text = "Title:", Location = new Point(12, 12) }, teTitle,
                new LabelControl { Text = "Message:", Location = new Point(12, 58) }, meMessage,
                sbOK, sbCancel
            });
            sbOK.Click += (s, e) =>
            {
                UpdatedTitle = teTitle.Text;
                UpdatedMessage = meMessage.Text;
                DialogResult = DialogResult.OK;
            };
        }

        public string UpdatedTitle { get; private set; }

        public string UpdatedMessage { get; private set; }
    }
}
