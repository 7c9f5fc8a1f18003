/*
 * Shows a modal dialog for editing fourteen display lines, each with its own alignment. A caller
 * hands in a list through UpdateDisplayTextList before showing the form. Load copies that list
 * into the rows, and every keystroke passes through a weighted length check. Confirm writes the
 * rows back into the same list, which the caller then reads through GetDisplayTextList. Rows are
 * looked up by control name, and the _isInternalUpdate flag keeps the length check out of the way
 * while code fills the boxes itself.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using static VelreRix.ImportDll;

namespace ValdeTro
{
    /// <summary>
    /// Edits fourteen display lines and their alignments. The result is read back through
    /// GetDisplayTextList after the dialog closes with OK.
    /// </summary>
    public class SendTextToDeviceForm : Form
    {
        /// <summary>
        /// Must match the number of tb_text_N / cb_align_N control pairs on the form.
        /// </summary>
        private const int LINE_COUNT = 14;
        /// <summary>
        /// The limit is in weighted units per line. It serves both as each box's MaxLength and as
        /// the threshold ProcessTextLimit checks against.
        /// </summary>
        private const int MaxWeightedLen = 48;

        private IContainer components;
        private TextBox tb_text_1;
        private ComboBox cb_align_1;
        private ComboBox cb_align_2;
        private TextBox tb_text_2;
        private ComboBox cb_align_4;
        private TextBox tb_text_4;
        private ComboBox cb_align_3;
        private TextBox tb_text_3;
        private ComboBox cb_align_8;
        private TextBox tb_text_8;
        private ComboBox cb_align_7;
        private TextBox tb_text_7;
        private ComboBox cb_align_6;
        private TextBox tb_text_6;
        private ComboBox cb_align_5;
        private TextBox tb_text_5;
        private ComboBox cb_align_14;
        private TextBox tb_text_14;
        private ComboBox cb_align_13;
        private TextBox tb_text_13;
        private ComboBox cb_align_12;
        private TextBox tb_text_12;
        private ComboBox cb_align_11;
        private TextBox tb_text_11;
        private ComboBox cb_align_10;
        private TextBox tb_text_10;
        private ComboBox cb_align_9;
        private TextBox tb_text_9;
        private Button btnCancel;
        private Button btnConfirm;
        private Button btnDefault;
        private Button btnClear;

        /// <summary>
        /// Set only around writes the code makes itself, so Tb_TextChanged skips ProcessTextLimit.
        /// Each setter clears it in a finally block, so an exception cannot leave the check
        /// switched off.
        /// </summary>
        private bool _isInternalUpdate;

        /// <summary>
        /// This is the list the dialog edits. UpdateDisplayTextList replaces it, Load displays it,
        /// Confirm overwrites it and GetDisplayTextList returns it.
        /// </summary>
        private DisplayStringList m_currentDisplayStrList = DisplayStringList.Create();
        /// <summary>
        /// Filled with sample lines in Load and read by the Default and Clear buttons, which use
        /// its ActualLength of fourteen as their row count.
        /// </summary>
        private DisplayStringList m_defaultDisplayStrList = DisplayStringList.Create();

        /// <summary>
        /// Load fires when the form is first shown, so UpdateDisplayTextList has to be called
        /// before that for its lines to appear in the boxes.
        /// </summary>
        public SendTextToDeviceForm()
        {
            InitializeComponent();
            StartPosition = FormStartPosition.CenterParent;
            Load += SendTextToDeviceForm_Load;

            btnDefault.Click += btnDefault_Click;
            btnClear.Click += btnClear_Click;
            btnConfirm.Click += btnConfirm_Click;
            btnCancel.Click += btnCancel_Click;
        }

        private void SendTextToDeviceForm_Load(object sender, EventArgs e)
        {
            // Indices 4 through 10 are not assigned here, so rows 5 to 11 keep whatever Create
            // gave them.
            m_defaultDisplayStrList.ActualLength = LINE_COUNT;

            m_defaultDisplayStrList.Items[0].Str = "Name: Test User";
            m_defaultDisplayStrList.Items[0].Align = AlignType.ALIGN_LEFT;
            m_defaultDisplayStrList.Items[1].Str = "Nationality: USA";
            m_defaultDisplayStrList.Items[1].Align = AlignType.ALIGN_LEFT;
            m_defaultDisplayStrList.Items[2].Str = "Certificate Number: A123456789";
            m_defaultDisplayStrList.Items[2].Align = AlignType.ALIGN_LEFT;
            m_defaultDisplayStrList.Items[3].Str = "Net Tax Refund: 3,000";
            m_defaultDisplayStrList.Items[3].Align = AlignType.ALIGN_LEFT;
            m_defaultDisplayStrList.Items[11].Str = "----------------------------------";
            m_defaultDisplayStrList.Items[11].Align = AlignType.ALIGN_RIGHT;
            m_defaultDisplayStrList.Items[12].Str = "Passenger Signature:";
            m_defaultDisplayStrList.Items[12].Align = AlignType.ALIGN_RIGHT;
            m_defaultDisplayStrList.Items[13].Str = "4:33:50 PM, December 9, 2025";
            m_defaultDisplayStrList.Items[13].Align = AlignType.ALIGN_RIGHT;

            // A list with no lines, such as one returned by GetDisplayTextList after every line
            // was empty, is widened to all fourteen rows so every box loads.
            if (m_currentDisplayStrList.ActualLength <= 0)
            {
                m_currentDisplayStrList.ActualLength = LINE_COUNT;
            }

            for (int i = 0; i < LINE_COUNT; i++)
            {
                TextBox tb = FindTextBox(i + 1);
                if (tb != null)
                {
                    // Removing the handler before adding it keeps exactly one subscription per
                    // box, however often this code runs.
                    tb.TextChanged -= Tb_TextChanged;
                    tb.TextChanged += Tb_TextChanged;

                    // MaxLength limits the raw character count to 48. Wide characters can still go
                    // over the weighted limit, so ProcessTextLimit enforces that separately.
                    tb.MaxLength = MaxWeightedLen;

                    // The flag is not set here and the handler was attached just before. A loaded
                    // line heavier than the limit therefore goes through ProcessTextLimit and is
                    // trimmed as it is shown.
                    tb.Text = m_currentDisplayStrList.Items[i].Str ?? string.Empty;
                }

                ComboBox combo = FindComboBox(i + 1);
                if (combo != null)
                {
                    EnsureAlignComboItems(combo);
                    // The enum value maps to the combo index through the item order fixed in
                    // EnsureAlignComboItems: 0 is left, 1 is center and 2 is right.
                    int alignIndex = (int)m_currentDisplayStrList.Items[i].Align;
                    // Each combo holds only three items. Any other Align value would make
                    // SelectedIndex throw, so it falls back to left.
                    if (alignIndex < (int)AlignType.ALIGN_LEFT || alignIndex > (int)AlignType.ALIGN_RIGHT) alignIndex = (int)AlignType.ALIGN_LEFT;
                    combo.SelectedIndex = alignIndex;
                }
            }

            var tb1 = FindTextBox(1);
            if (tb1 != null) tb1.Focus();
        }

        private void btnDefault_Click(object sender, EventArgs e)
        {
            // Suppresses the weighted-length check while the sample lines are written in.
            _isInternalUpdate = true;
            try
            {
                // Every row is rewritten, including rows 5 to 11, so any text the user typed there
                // is replaced as well.
                for (int i = 0; i < m_defaultDisplayStrList.ActualLength; i++)
                {
                    TextBox tb = FindTextBox(i + 1);
                    if (tb != null)
                    {
                        tb.MaxLength = MaxWeightedLen;
                        tb.Text = m_defaultDisplayStrList.Items[i].Str ?? string.Empty;
                    }

                    ComboBox combo = FindComboBox(i + 1);
                    if (combo != null)
                    {
                        EnsureAlignComboItems(combo);
                        combo.SelectedIndex = (int)m_defaultDisplayStrList.Items[i].Align;
                    }
                }
            }
            finally
            {
                _isInternalUpdate = false;
            }
        }

        private void btnClear_Click(object sender, EventArgs e)
        {
            _isInternalUpdate = true;
            try
            {
                // This uses the default list's length, which Load set to fourteen, so every row is
                // cleared.
                for (int i = 0; i < m_defaultDisplayStrList.ActualLength; i++)
                {
                    TextBox tb = FindTextBox(i + 1);
                    if (tb != null)
                    {
                        tb.MaxLength = MaxWeightedLen;
                        tb.Text = string.Empty;
                    }

                    ComboBox combo = FindComboBox(i + 1);
                    if (combo != null)
                    {
                        EnsureAlignComboItems(combo);
                        // Index 0 is the left-alignment entry.
                        combo.SelectedIndex = 0;
                    }
                }
            }
            finally
            {
                _isInternalUpdate = false;
            }
        }

        private void btnConfirm_Click(object sender, EventArgs e)
        {
            // Fourteen rows are stored whatever ActualLength was before, so a list that came in
            // shorter comes back full length.
            m_currentDisplayStrList.ActualLength = LINE_COUNT;
            for (int i = 0; i < LINE_COUNT; i++)
            {
                TextBox tb = FindTextBox(i + 1);
                if (tb != null)
                {
                    // The text is stored as it stands in the box. It has already been trimmed to
                    // the weighted limit as it was typed or loaded.
                    m_currentDisplayStrList.Items[i].Str = tb.Text ?? string.Empty;
                }

                ComboBox combo = FindComboBox(i + 1);
                if (combo != null)
                {
                    int idx = combo.SelectedIndex;
                    // With nothing selected, the line is stored as left-aligned.
                    if (idx < 0) idx = 0;
                    // The cast works because combo item order matches AlignType order: an index of
                    // 2 becomes ALIGN_RIGHT.
                    m_currentDisplayStrList.Items[i].Align = (AlignType)idx;
                }
            }

            DialogResult = DialogResult.OK;
            Close();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            // Nothing is written back, so m_currentDisplayStrList keeps what UpdateDisplayTextList
            // and Load put there, including a length widened to fourteen.
            DialogResult = DialogResult.Cancel;
            Close();
        }

        /// <summary>
        /// Call this before the dialog is shown, because Load reads the stored list only once.
        /// </summary>
        public void UpdateDisplayTextList(DisplayStringList displayTextList)
        {
            m_currentDisplayStrList = displayTextList;
            // The lines are copied, so editing here leaves the caller's list as it was.
            m_currentDisplayStrList.Items = (DisplayString[])displayTextList.Items.Clone();
        }

        public DisplayStringList GetDisplayTextList()
        {
            bool isAllEmpty = true;
            for (int i = 0; i < m_currentDisplayStrList.ActualLength; i++)
            {
                if (!string.IsNullOrEmpty(m_currentDisplayStrList.Items[i].Str))
                {
                    isAllEmpty = false;
                    break;
                }
            }

            if (isAllEmpty)
            {
                // When every line is empty, ActualLength becomes 0 in the stored list itself,
                // which the caller can read as nothing to show.
                m_currentDisplayStrList.ActualLength = 0;
            }

            return m_currentDisplayStrList;
        }

        /// <summary>
        /// All fourteen boxes share this handler, and the sender identifies which one changed.
        /// </summary>
        private void Tb_TextChanged(object sender, EventArgs e)
        {
            if (_isInternalUpdate) return;

            TextBox tb = sender as TextBox;
            if (tb == null) return;

            ProcessTextLimit(tb);
        }

        /// <summary>
        /// Weighs the text one UTF-16 unit at a time and stops at the first unit that crosses the
        /// limit. For example, 25 characters in the wide range weigh 2 each. The 25th brings the
        /// total to 50, so cutIndex is 24 and the 24 kept characters weigh exactly 48. Pasted text
        /// goes through the same path. The box's MaxLength alone would let up to 48 wide characters
        /// in, and that text would weigh 96.
        /// </summary>
        private void ProcessTextLimit(TextBox tb)
        {
            string text = tb.Text ?? string.Empty;

            int weight = 0;
            int cutIndex = text.Length;
            for (int i = 0; i < text.Length; i++)
            {
                char ch = text[i];
                // Characters from U+4E00 to U+9FFF count as two units and all others as one. For
                // example, 47 ASCII characters followed by one such character weigh 49, so the
                // text is cut back to the first 47 characters.
                if (ch >= 0x4E00 && ch <= 0x9FFF) 
                {
                    weight += 2;
                }
                else
                {
                    weight += 1;
                }

                if (weight > MaxWeightedLen)
                {
                    // cutIndex is the character that pushed the total past the limit, so the kept
                    // prefix never weighs more than MaxWeightedLen.
                    cutIndex = i;
                    break;
                }
            }

            if (weight > MaxWeightedLen)
            {
                // Taking the prefix up to cutIndex keeps everything before the unit that
                // overflowed.
                string newText = text.Substring(0, cutIndex);

                // Assigning Text raises TextChanged again. The flag makes that nested event skip
                // the check.
                _isInternalUpdate = true;
                try
                {
                    tb.Text = newText;

                    // Assigning Text moves the caret to the start. Placing it at the end lets
                    // typing continue where it was.
                    tb.SelectionStart = tb.Text.Length;
                    tb.SelectionLength = 0;
                }
                finally
                {
                    _isInternalUpdate = false;
                }
            }
        }

        private TextBox FindTextBox(int index)
        {
            // Rows are found by control name with a 1-based suffix, searching nested containers. A
            // missing control yields null and that row is skipped.
            var found = this.Controls.Find(string.Format("tb_text_{0}", index), true);
            if (found.Length > 0)
                return found[0] as TextBox;
            return null;
        }

        /// <summary>
        /// Works like FindTextBox with the cb_align_ prefix. The as cast yields null if a control
        /// with that name is not a ComboBox.
        /// </summary>
        private ComboBox FindComboBox(int index)
        {
            var found = this.Controls.Find(string.Format("cb_align_{0}", index), true);
            if (found.Length > 0)
                return found[0] as ComboBox;
            return null;
        }

        private void EnsureAlignComboItems(ComboBox cb)
        {
            // Item order must stay left, center, right because indexes are cast to and from
            // AlignType. A count of three means the combo is already filled.
            if (cb.Items.Count == 3) return;

            cb.Items.Clear();
            // DropDownList lets the user only pick from the three entries, so SelectedIndex stays
            // within 0 to 2 or at -1.
            cb.DropDownStyle = ComboBoxStyle.DropDownList;
            cb.Items.Add("Left Alignment");
            cb.Items.Add("Center Alignment");
            cb.Items.Add("Right Alignment");

            // A freshly filled combo has no selection, so it starts on left until the caller sets
            // an index.
            if (cb.SelectedIndex < 0)
                cb.SelectedIndex = 0;
        }

        /// <summary>
        /// The components container is disposed only when disposing is true. The base Form then
        /// disposes its child controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds fourteen rows spaced about 35 pixels apart, each with a text box at x 12 and a
        /// combo at x 464. Row n gets tab index 2n-2 for its box and 2n-1 for its combo, so Tab
        /// moves across a row and then down. The control names must match the tb_text_N and
        /// cb_align_N formats that FindTextBox and FindComboBox search for.
        /// </summary>
        private void InitializeComponent()
        {
            this.tb_text_1 = new TextBox();
            this.cb_align_1 = new ComboBox();
            this.cb_align_2 = new ComboBox();
            this.tb_text_2 = new TextBox();
            this.cb_align_4 = new ComboBox();
            this.tb_text_4 = new TextBox();
            this.cb_align_3 = new ComboBox();
            this.tb_text_3 = new TextBox();
            this.cb_align_8 = new ComboBox();
            this.tb_text_8 = new TextBox();
            this.cb_align_7 = new ComboBox();
            this.tb_text_7 = new TextBox();
            this.cb_align_6 = new ComboBox();
            this.tb_text_6 = new TextBox();
            this.cb_align_5 = new ComboBox();
            this.tb_text_5 = new TextBox();
            this.cb_align_14 = new ComboBox();
            this.tb_text_14 = new TextBox();
            this.cb_align_13 = new ComboBox();
            this.tb_text_13 = new TextBox();
            this.cb_align_12 = new ComboBox();
            this.tb_text_12 = new TextBox();
            this.cb_align_11 = new ComboBox();
            this.tb_text_11 = new TextBox();
            this.cb_align_10 = new ComboBox();
            this.tb_text_10 = new TextBox();
            this.cb_align_9 = new ComboBox();
            this.tb_text_9 = new TextBox();
            this.btnCancel = new Button();
            this.btnConfirm = new Button();
            this.btnDefault = new Button();
            this.btnClear = new Button();
            this.SuspendLayout();
            // 
            // tb_text_1
            // 
            this.tb_text_1.Location = new Point(12, 12);
            this.tb_text_1.Name = "tb_text_1";
            this.tb_text_1.Size = new Size(446, 29);
            this.tb_text_1.TabIndex = 0;
            // 
            // cb_align_1
            // 
            this.cb_align_1.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_align_1.FormattingEnabled = true;
            this.cb_align_1.Location = new Point(464, 13);
            this.cb_align_1.Name = "cb_align_1";
            this.cb_align_1.Size = new Size(192, 26);
            this.cb_align_1.TabIndex = 1;
            // 
            // cb_align_2
            // 
            this.cb_align_2.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_align_2.FormattingEnabled = true;
            this.cb_align_2.Location = new Point(464, 48);
            this.cb_align_2.Name = "cb_align_2";
            this.cb_align_2.Size = new Size(192, 26);
            this.cb_align_2.TabIndex = 3;
            // 
            // tb_text_2
            // 
            this.tb_text_2.Location = new Point(12, 47);
            this.tb_text_2.Name = "tb_text_2";
            this.tb_text_2.Size = new Size(446, 29);
            this.tb_text_2.TabIndex = 2;
            // 
            // cb_align_4
            // 
            this.cb_align_4.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_align_4.FormattingEnabled = true;
            this.cb_align_4.Location = new Point(464, 118);
            this.cb_align_4.Name = "cb_align_4";
            this.cb_align_4.Size = new Size(192, 26);
            this.cb_align_4.TabIndex = 7;
            // 
            // tb_text_4
            // 
            this.tb_text_4.Location = new Point(12, 117);
            this.tb_text_4.Name = "tb_text_4";
            this.tb_text_4.Size = new Size(446, 29);
            this.tb_text_4.TabIndex = 6;
            // 
            // cb_align_3
            // 
            this.cb_align_3.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_align_3.FormattingEnabled = true;
            this.cb_align_3.Location = new Point(464, 83);
            this.cb_align_3.Name = "cb_align_3";
            this.cb_align_3.Size = new Size(192, 26);
            this.cb_align_3.TabIndex = 5;
            // 
            // tb_text_3
            // 
            this.tb_text_3.Location = new Point(12, 82);
            this.tb_text_3.Name = "tb_text_3";
            this.tb_text_3.Size = new Size(446, 29);
            this.tb_text_3.TabIndex = 4;
            // 
            // cb_align_8
            // 
            this.cb_align_8.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_align_8.FormattingEnabled = true;
            this.cb_align_8.Location = new Point(464, 258);
            this.cb_align_8.Name = "cb_align_8";
            this.cb_align_8.Size = new Size(192, 26);
            this.cb_align_8.TabIndex = 15;
            // 
            // tb_text_8
            // 
            this.tb_text_8.Location = new Point(12, 257);
            this.tb_text_8.Name = "tb_text_8";
            this.tb_text_8.Size = new Size(446, 29);
            this.tb_text_8.TabIndex = 14;
            // 
            // cb_align_7
            // 
            this.cb_align_7.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_align_7.FormattingEnabled = true;
            this.cb_align_7.Location = new Point(464, 223);
            this.cb_align_7.Name = "cb_align_7";
            this.cb_align_7.Size = new Size(192, 26);
            this.cb_align_7.TabIndex = 13;
            // 
            // tb_text_7
            // 
            this.tb_text_7.Location = new Point(12, 222);
            this.tb_text_7.Name = "tb_text_7";
            this.tb_text_7.Size = new Size(446, 29);
            this.tb_text_7.TabIndex = 12;
            // 
            // cb_align_6
            // 
            this.cb_align_6.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_align_6.FormattingEnabled = true;
            this.cb_align_6.Location = new Point(464, 188);
            this.cb_align_6.Name = "cb_align_6";
            this.cb_align_6.Size = new Size(192, 26);
            this.cb_align_6.TabIndex = 11;
            // 
            // tb_text_6
            // 
            this.tb_text_6.Location = new Point(12, 187);
            this.tb_text_6.Name = "tb_text_6";
            this.tb_text_6.Size = new Size(446, 29);
            this.tb_text_6.TabIndex = 10;
            // 
            // cb_align_5
            // 
            this.cb_align_5.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_align_5.FormattingEnabled = true;
            this.cb_align_5.Location = new Point(464, 153);
            this.cb_align_5.Name = "cb_align_5";
            this.cb_align_5.Size = new Size(192, 26);
            this.cb_align_5.TabIndex = 9;
            // 
            // tb_text_5
            // 
            this.tb_text_5.Location = new Point(12, 152);
            this.tb_text_5.Name = "tb_text_5";
            this.tb_text_5.Size = new Size(446, 29);
            this.tb_text_5.TabIndex = 8;
            // 
            // cb_align_14
            // 
            this.cb_align_14.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_align_14.FormattingEnabled = true;
            this.cb_align_14.Location = new Point(464, 467);
            this.cb_align_14.Name = "cb_align_14";
            this.cb_align_14.Size = new Size(192, 26);
            this.cb_align_14.TabIndex = 27;
            // 
            // tb_text_14
            // 
            this.tb_text_14.Location = new Point(12, 466);
            this.tb_text_14.Name = "tb_text_14";
            this.tb_text_14.Size = new Size(446, 29);
            this.tb_text_14.TabIndex = 26;
            // 
            // cb_align_13
            // 
            this.cb_align_13.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_align_13.FormattingEnabled = true;
            this.cb_align_13.Location = new Point(464, 432);
            this.cb_align_13.Name = "cb_align_13";
            this.cb_align_13.Size = new Size(192, 26);
            this.cb_align_13.TabIndex = 25;
            // 
            // tb_text_13
            // 
            this.tb_text_13.Location = new Point(12, 431);
            this.tb_text_13.Name = "tb_text_13";
            this.tb_text_13.Size = new Size(446, 29);
            this.tb_text_13.TabIndex = 24;
            // 
            // cb_align_12
            // 
            this.cb_align_12.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_align_12.FormattingEnabled = true;
            this.cb_align_12.Location = new Point(464, 397);
            this.cb_align_12.Name = "cb_align_12";
            this.cb_align_12.Size = new Size(192, 26);
            this.cb_align_12.TabIndex = 23;
            // 
            // tb_text_12
            // 
            this.tb_text_12.Location = new Point(12, 396);
            this.tb_text_12.Name = "tb_text_12";
            this.tb_text_12.Size = new Size(446, 29);
            this.tb_text_12.TabIndex = 22;
            // 
            // cb_align_11
            // 
            this.cb_align_11.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_align_11.FormattingEnabled = true;
            this.cb_align_11.Location = new Point(464, 362);
            this.cb_align_11.Name = "cb_align_11";
            this.cb_align_11.Size = new Size(192, 26);
            this.cb_align_11.TabIndex = 21;
            // 
            // tb_text_11
            // 
            this.tb_text_11.Location = new Point(12, 361);
            this.tb_text_11.Name = "tb_text_11";
            this.tb_text_11.Size = new Size(446, 29);
            this.tb_text_11.TabIndex = 20;
            // 
            // cb_align_10
            // 
            this.cb_align_10.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_align_10.FormattingEnabled = true;
            this.cb_align_10.Location = new Point(464, 327);
            this.cb_align_10.Name = "cb_align_10";
            this.cb_align_10.Size = new Size(192, 26);
            this.cb_align_10.TabIndex = 19;
            // 
            // tb_text_10
            // 
            this.tb_text_10.Location = new Point(12, 326);
            this.tb_text_10.Name = "tb_text_10";
            this.tb_text_10.Size = new Size(446, 29);
            this.tb_text_10.TabIndex = 18;
            // 
            // cb_align_9
            // 
            this.cb_align_9.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cb_align_9.FormattingEnabled = true;
            this.cb_align_9.Location = new Point(464, 292);
            this.cb_align_9.Name = "cb_align_9";
            this.cb_align_9.Size = new Size(192, 26);
            this.cb_align_9.TabIndex = 17;
            // 
            // tb_text_9
            // 
            this.tb_text_9.Location = new Point(12, 291);
            this.tb_text_9.Name = "tb_text_9";
            this.tb_text_9.Size = new Size(446, 29);
            this.tb_text_9.TabIndex = 16;
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new Point(474, 559);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new Size(131, 34);
            this.btnCancel.TabIndex = 28;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // btnConfirm
            // 
            this.btnConfirm.Location = new Point(337, 559);
            this.btnConfirm.Name = "btnConfirm";
            this.btnConfirm.Size = new Size(131, 34);
            this.btnConfirm.TabIndex = 29;
            this.btnConfirm.Text = "Confirm";
            this.btnConfirm.UseVisualStyleBackColor = true;
            // 
            // btnDefault
            // 
            this.btnDefault.Location = new Point(63, 559);
            this.btnDefault.Name = "btnDefault";
            this.btnDefault.Size = new Size(131, 34);
            this.btnDefault.TabIndex = 31;
            this.btnDefault.Text = "Default";
            this.btnDefault.UseVisualStyleBackColor = true;
            // 
            // btnClear
            // 
            this.btnClear.Location = new Point(200, 559);
            this.btnClear.Name = "btnClear";
            this.btnClear.Size = new Size(131, 34);
            this.btnClear.TabIndex = 30;
            this.btnClear.Text = "Clear";
            this.btnClear.UseVisualStyleBackColor = true;
            // 
            // SendTextToDeviceForm
            // 
            this.AutoScaleDimensions = new SizeF(9F, 18F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(668, 637);
            this.Controls.Add(this.btnDefault);
            this.Controls.Add(this.btnClear);
            this.Controls.Add(this.btnConfirm);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.cb_align_14);
            this.Controls.Add(this.tb_text_14);
            this.Controls.Add(this.cb_align_13);
            this.Controls.Add(this.tb_text_13);
            this.Controls.Add(this.cb_align_12);
            this.Controls.Add(this.tb_text_12);
            this.Controls.Add(this.cb_align_11);
            this.Controls.Add(this.tb_text_11);
            this.Controls.Add(this.cb_align_10);
            this.Controls.Add(this.tb_text_10);
            this.Controls.Add(this.cb_align_9);
            this.Controls.Add(this.tb_text_9);
            this.Controls.Add(this.cb_align_8);
            this.Controls.Add(this.tb_text_8);
            this.Controls.Add(this.cb_align_7);
            this.Controls.Add(this.tb_text_7);
            this.Controls.Add(this.cb_align_6);
            this.Controls.Add(this.tb_text_6);
            this.Controls.Add(this.cb_align_5);
            this.Controls.Add(this.tb_text_5);
            this.Controls.Add(this.cb_align_4);
            this.Controls.Add(this.tb_text_4);
            this.Controls.Add(this.cb_align_3);
            this.Controls.Add(this.tb_text_3);
            this.Controls.Add(this.cb_align_2);
            this.Controls.Add(this.tb_text_2);
            this.Controls.Add(this.cb_align_1);
            this.Controls.Add(this.tb_text_1);
            this.Name = "SendTextToDeviceForm";
            this.Text = "SendTextToDevice";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
