/*
 * Drives the help list form through the real message loop. Each test writes a three-record
 * customer file into its own temporary folder, points Mdl_Common.ClsPub_DataFile at it and opens
 * the list with ShowDialog. Run hooks Load so the test's steps start only once the dialog is
 * pumping messages, and it keeps whatever result the form raises through Event_HelpListResult.
 * Find walks the control tree so the steps reach the list, combo boxes, search box and buttons
 * without their names. Dispose removes the folder after each test.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Menu;
using Xunit;

public class HelpListTest : IDisposable
{
    private readonly string folder = Path.Combine(Path.GetTempPath(), "HelpListTest_" + Guid.NewGuid().ToString("N"));

    public void Dispose()
    {
        // The recursive delete takes the data file with the folder. xUnit builds a fresh instance
        // per test, so no two tests share a folder.
        if (Directory.Exists(folder)) Directory.Delete(folder, true);
    }

    // 取引先3件(レコードNo 2 は利用区分2で、一覧に出ない)
    private SFrm_HelpList NewHelpList()
    {
        Directory.CreateDirectory(folder);
        File.WriteAllLines(Path.Combine(folder, "Tbl_CustomerCommonInfo.txt"), new[] {
            "1\t1\tNSDTbl_CustomerCommonInfo\tInt_UseKind=1\tStr_No=1001\tStr_Name=丸越本店\tInt_GroupNo=9",
            "2\t1\tNSDTbl_CustomerCommonInfo\tInt_UseKind=2\tStr_No=1002\tStr_Name=丸越横浜\tInt_GroupNo=10",
            "3\t1\tNSDTbl_CustomerCommonInfo\tInt_UseKind=1\tStr_No=0999\tStr_Name=さくら\tInt_GroupNo=10" });
        // The data file is a static shared across the program, and it is replaced on every call so
        // the list reads this folder.
        Mdl_Common.ClsPub_DataFile = new NSDDataFile(folder);
        return new SFrm_HelpList { Title = "取引先一覧", FileInfo = Mdl_Common.ClsPub_DataFile.GetFileInfo("Tbl_CustomerCommonInfo") };
    }

    private static T Find<T>(Control parent, Func<T, bool> match = null) where T : Control
    {
        // Depth-first: each child is tested before its descendants, and the first control of type
        // T that passes match wins, so the order of Controls decides between two matches.
        return parent.Controls.OfType<Control>().SelectMany(c => new[] { c as T, Find(c, match) })
            .FirstOrDefault(c => c != null && (match == null || match(c)));
    }

    /// <summary>一覧を ShowDialog で開き、開いた後に job を行う。起きた結果を返す</summary>
    private static SFrm_HelpList.NSD_HELPLIST_RESULT_STYLE? Run(SFrm_HelpList form, Action<ListView> job)
    {
        // Stays null if the form closes without raising Event_HelpListResult.
        SFrm_HelpList.NSD_HELPLIST_RESULT_STYLE? result = null;
        form.Event_HelpListResult += (s, r) => result = r;
        // BeginInvoke posts the job to the form's queue, so it runs after Load returns and the
        // form is shown. Calling job directly inside Load would act on a form that is not yet
        // visible.
        form.Load += (s, e) => form.BeginInvoke(new Action(() => job(Find<ListView>(form))));
        form.ShowDialog();
        return result;
    }

    private static void Search(SFrm_HelpList form, string field, SFrm_HelpList.NSD_HELP_SEARCH_KIND_INDEX kind, string value)
    {
        Find<ComboBox>(form, c => c.Items.Contains(field)).SelectedItem = field;
        // The search-kind combo is found as the one with exactly ten items, and the enum's numeric
        // value becomes SelectedIndex, so the enum order must match the combo's item order.
        Find<ComboBox>(form, c => c.Items.Count == 10).SelectedIndex = (int)kind;
        Find<TextBox>(form).Text = value;
        Find<Button>(form, b => b.Text == "検索").PerformClick();
    }

    [Fact]
    public void PickRecord_GivesItsRecordNo()
    {
        var form = NewHelpList();
        string[] codes = null;
        var result = Run(form, list =>
        {
            codes = list.Items.Cast<ListViewItem>().Select(i => i.Text).ToArray();
            // Item 1 of the sorted list is "1001", which is record No 1 in the file, hence the
            // Int64_RecodeNo of 1 below.
            list.Items[1].Selected = true;
            form.AcceptButton.PerformClick();
        });
        // Record 2 (利用区分 2) is absent, and 0999 comes first although it is the later record in the
        // file.
        Assert.Equal(new[] { "0999", "1001" }, codes);
        Assert.Equal(SFrm_HelpList.NSD_HELPLIST_RESULT_STYLE.Style_OK, result);
        Assert.Equal(1, form.SearchKeyList.Single().Int64_RecodeNo);
        Assert.Equal(NSDSystemTable.TableNo.Tbl_CustomerCommonInfo, form.TableNo);
    }

    [Fact]
    public void Cancel_GivesCancel()
    {
        var form = NewHelpList();
        Assert.Equal(SFrm_HelpList.NSD_HELPLIST_RESULT_STYLE.Style_Cancel, Run(form, list => form.CancelButton.PerformClick()));
    }

    /// <summary>Enter をメッセージループと同じ順で欄に送る: PreProcessControlMessage、使われなければ欄の WndProc</summary>
    private static void PressEnter(Control box)
    {
        Message msg = Message.Create(box.Handle, 0x100, (IntPtr)Keys.Enter, IntPtr.Zero);
        if (box.PreProcessControlMessage(ref msg) == PreProcessControlState.MessageProcessed) return;
        // Invoke on Control.WndProc dispatches virtually, so the TextBox's own override handles
        // the key.
        typeof(Control).GetMethod("WndProc", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(box, new object[] { msg });
    }

    [Fact]
    public void EnterInTheSearchBox_FiltersTheList()
    {
        var form = NewHelpList();
        string[] codes = null;
        var result = Run(form, list =>
        {
            var box = Find<TextBox>(form);
            box.Focus();
            box.Text = "09";
            PressEnter(box);
            codes = list.Items.Cast<ListViewItem>().Select(i => i.Text).ToArray();
            form.Close();
        });
        Assert.Equal(new[] { "0999" }, codes);
        // Closing the form, rather than pressing OK or Cancel, still reports Style_Cancel.
        Assert.Equal(SFrm_HelpList.NSD_HELPLIST_RESULT_STYLE.Style_Cancel, result);
    }

    /// <summary>
    /// Record 2 would also match 越 and not-equal-1001 if it were listed. For GroupNo, 9 &lt; 10
    /// gives 1001 only, so the comparison is numeric: as text "9" sorts after "10" and nothing
    /// would be listed.
    /// </summary>
    [Theory]
    [InlineData("Name", SFrm_HelpList.NSD_HELP_SEARCH_KIND_INDEX.GET_CONTAIN, "越", "1001")]
    [InlineData("No", SFrm_HelpList.NSD_HELP_SEARCH_KIND_INDEX.GET_FIRST_EQUAL, "09", "0999")]
    [InlineData("GroupNo", SFrm_HelpList.NSD_HELP_SEARCH_KIND_INDEX.GET_LT, "10", "1001")]
    [InlineData("No", SFrm_HelpList.NSD_HELP_SEARCH_KIND_INDEX.GET_NOT_EQUAL, "1001", "0999")]
    [InlineData("Name", SFrm_HelpList.NSD_HELP_SEARCH_KIND_INDEX.GET_LAST_EQUAL, "ら", "0999")]
    public void Search_ListsMatchingRecords(string field, SFrm_HelpList.NSD_HELP_SEARCH_KIND_INDEX kind, string value, string code)
    {
        var form = NewHelpList();
        string[] codes = null;
        Run(form, list =>
        {
            Search(form, field, kind, value);
            codes = list.Items.Cast<ListViewItem>().Select(i => i.Text).ToArray();
            form.Close();
        });
        Assert.Equal(new[] { code }, codes);
    }
}
