/*
 * Lets the user edit up to 14 display lines and returns them to the caller as a DisplayStringList.
 * Each line has a text box tb_text_N and an alignment combo cb_align_N, found by name. A caller
 * may pass in a list with UpdateDisplayTextList before the window loads, and Loaded then fills the
 * controls from it. Default and Clear rewrite only the controls, while Confirm copies every row
 * back into the current list and closes with DialogResult true. GetDisplayTextList is read
 * afterwards and reports a list whose lines are all empty as length 0.
 */
using System.Windows;
using System.Windows.Controls;
using static VelreRix.ImportDll;

namespace VelreRix
{
    /// <summary>
    /// Interaction logic for SendTextToDevice.xaml
    /// </summary>
    public partial class SendTextToDevice : Window
    {
        private const int MaxWeightedLen = 48;   // 以“字节/半角宽度”计算的最大长度（汉字=2，其它=1）
        private bool _isInternalUpdate = false;  // 防止我们自己改 Text 时再次触发逻辑
        DisplayStringList m_currentDisplayStrList = DisplayStringList.Create();
        DisplayStringList m_defaultDisplayStrList = DisplayStringList.Create();
        public SendTextToDevice()
        {
            InitializeComponent();

            this.Loaded += SendTextToDevice_Loaded;
        }

        private void SendTextToDevice_Loaded(object sender, RoutedEventArgs e)
        {
            // Only rows 0 to 3 and 11 to 13 get text here, and rows 4 to 10 keep whatever
            // DisplayStringList.Create put in them.
            m_defaultDisplayStrList.ActualLength = 14;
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
            // 初始化界面的内容，直接添加回显的数据
            for (int i = 0; i < m_currentDisplayStrList.ActualLength; i++)
            {
                // 文本框
                var tb = this.FindName($"tb_text_{i + 1}") as TextBox;
                if (tb != null)
                {
                    // The handler is attached before Text is set, so the loaded text is also cut
                    // to the weighted limit. Only rows below the current ActualLength are hooked
                    // here, and Default and Clear do not attach it.
                    tb.TextChanged += EditText_TextChanged;
                    tb.Text = m_currentDisplayStrList.Items[i].Str;
                    // MaxLength counts characters, so plain text stops at 48. Text with Chinese
                    // characters can stay under 48 characters and still exceed the weighted limit,
                    // and ProcessTextLimit then trims it.
                    tb.MaxLength = MaxWeightedLen;
                }

                // 下拉框
                var cb = this.FindName($"cb_align_{i + 1}") as ComboBox;
                if (cb != null)
                {
                    // The combo index is used directly as the AlignType value, so the combo items
                    // must follow the enum's numeric order.
                    cb.SelectedIndex = (int)m_currentDisplayStrList.Items[i].Align;
                }
            }

            // 让第一个文本框获取焦点
            tb_text_1.Focus();
        }

        private void btnDefault_Click(object sender, RoutedEventArgs e)
        {
            // Overwrites the controls of the 14 default rows, and the current list stays unchanged
            // until Confirm.
            for (int i = 0; i < m_defaultDisplayStrList.ActualLength; i++)
            {
                // 文本框
                var tb = this.FindName($"tb_text_{i + 1}") as TextBox;
                if (tb != null)
                {
                    tb.Text = m_defaultDisplayStrList.Items[i].Str;
                    tb.MaxLength = MaxWeightedLen;
                }

                // 下拉框
                var cb = this.FindName($"cb_align_{i + 1}") as ComboBox;
                if (cb != null)
                {
                    cb.SelectedIndex = (int)m_defaultDisplayStrList.Items[i].Align;
                }
            }
        }

        private void btnClear_Click(object sender, RoutedEventArgs e)
        {
            for (int i = 0; i < m_defaultDisplayStrList.ActualLength; i++)
            {
                // 文本框
                var tb = this.FindName($"tb_text_{i + 1}") as TextBox;
                if (tb != null)
                {
                    tb.Text = string.Empty;
                    tb.MaxLength = MaxWeightedLen;
                }

                // 下拉框
                var cb = this.FindName($"cb_align_{i + 1}") as ComboBox;
                if (cb != null)
                {
                    // Index 0 maps to whichever AlignType has value 0.
                    cb.SelectedIndex = 0;
                }
            }
        }

        private void btnConfirm_Click(object sender, RoutedEventArgs e)
        {
            // All 14 rows are copied back, so the list holds every row.
            m_currentDisplayStrList.ActualLength = m_defaultDisplayStrList.ActualLength;
            // A row whose controls are not found keeps its earlier Str and Align.
            for(int i = 0; i < m_currentDisplayStrList.ActualLength; i++)
            {
                // 文本框
                var tb = this.FindName($"tb_text_{i + 1}") as TextBox;
                if (tb != null)
                {
                    m_currentDisplayStrList.Items[i].Str = tb.Text;
                }

                // 下拉框
                var cb = this.FindName($"cb_align_{i + 1}") as ComboBox;
                if (cb != null)
                {
                    m_currentDisplayStrList.Items[i].Align = (AlignType)cb.SelectedIndex;
                }
            }

            // Setting DialogResult closes a window shown with ShowDialog and makes that call
            // return true.
            DialogResult = true; // 返回“确认”
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            DialogResult = false; // 返回“取消”
        }

        public void UpdateDisplayTextList(DisplayStringList displayTextList)
        {
            m_currentDisplayStrList = displayTextList;
            // The lines are copied, so editing here leaves the caller's list as it was.
            m_currentDisplayStrList.Items = (DisplayString[])displayTextList.Items.Clone();
        }

        public DisplayStringList GetDisplayTextList()
        {
            bool isClear = true;
            // Only the first ActualLength rows are checked, and a single non-empty string keeps
            // the list as it is.
            for (int i = 0; i < m_currentDisplayStrList.ActualLength; i++)
            {
                if (!string.IsNullOrEmpty(m_currentDisplayStrList.Items[i].Str))
                {
                    isClear = false;
                    break;
                }
            }

            if(isClear == true)
            {
                // For example, after Clear and then Confirm, all 14 strings are empty, so the
                // caller receives a list with ActualLength 0.
                m_currentDisplayStrList.ActualLength = 0;
            }

            return m_currentDisplayStrList;
        }

        /// <summary>
        /// 文本变更时调用的方法，由各个 TextBox 通用
        /// </summary>
        private void EditText_TextChanged(object sender, TextChangedEventArgs e)
        {
            if (_isInternalUpdate)
                return; // 避免自己改 Text 时再次进入逻辑

            var tb = sender as TextBox;
            if (tb == null) return;

            ProcessTextLimit(tb);
        }

        /// <summary>
        /// 按「汉字=2，其它字符=1」的规则判断是否超出 48 个 "字节数"；超出则自动截断。
        /// </summary>
        private void ProcessTextLimit(TextBox tb)
        {
            string text = tb.Text ?? string.Empty;

            int weightedLen = 0;     // 当前累计加权长度
            // cutIndex starts at the full length and changes only when the limit is crossed.
            int cutIndex = text.Length; // 超出时从该索引截断

            // 逐字符计算加权长度
            for (int i = 0; i < text.Length; i++)
            {
                // Each char is weighed on its own, so only characters in the 0x4E00 to 0x9FFF
                // block count as 2.
                char c = text[i];
                // 简单判断：中文字符的Unicode范围 [0x4E00, 0x9FFF]
                if (c >= 0x4E00 && c <= 0x9FFF)
                {
                    weightedLen += 2; // 汉字按 2 计
                }
                else
                {
                    weightedLen += 1; // 其它字符按 1 计
                }

                // 如果已经超过限制，记住当前的截断位置并停止
                if (weightedLen > MaxWeightedLen)
                {
                    // 因为在加到当前字符 i 时才超出了 MaxWeightedLen，
                    // 所以从 i 开始就需要截断，说明前面的都是可以保留的
                    cutIndex = i;
                    // For example, 24 Chinese characters weigh 48 and a 25th brings the total to
                    // 50, so cutIndex is 24 and only the first 24 are kept. With 47 Latin letters
                    // followed by one Chinese character, the total reaches 49 and the cut is at
                    // 47.
                    break;
                }
            }

            // 如果加权长度超出最大限制，则进行截断
            if (weightedLen > MaxWeightedLen)
            {
                // 从 0 到 cutIndex 的子字符串即为可以保留的内容
                string newText = text.Substring(0, cutIndex);

                // Setting tb.Text raises TextChanged again at once, and the flag makes that nested
                // call return immediately. The finally block clears the flag even if the
                // assignment throws.
                _isInternalUpdate = true;
                try
                {
                    tb.Text = newText;
                    // Places the caret right after the kept text once Text is replaced.
                    tb.CaretIndex = newText.Length; // 将光标跳到 newText 末尾
                }
                finally
                {
                    _isInternalUpdate = false;
                }
            }
        }
    }
}
