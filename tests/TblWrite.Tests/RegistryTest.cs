/*
 * Checks the table registry against the layout enums: field counts, field names built from index
 * names, and the input rules and Japanese names set up by Init_InputInfo. Each test builds its own
 * CYRIBEXSystemTableWrite through the alias R.
 */
using TblWrite;
using Xunit;
using R = TblWrite.CYRIBEXSystemTableWrite;

public class RegistryTest
{
    private const int Tbl_UriageDenpyou = 37, Tbl_UriageMeisai = 38;

    [Theory]
    [InlineData(Tbl_UriageMeisai, 6, 19)]   // 売上明細 TypeC
    [InlineData(-1, 6, 0)]                  // フッター(項目なし)
    public void FieldCountFollowsTheLayoutsTextIndex(int table, int layout, int expected)
    {
        var reg = new R();
        Assert.Equal(expected, reg.GetTableFieldMaxCount(table, layout, R.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, R.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal));
        // Style_All gives the highest index rather than the count, one less: 18 for 19 fields, and
        // -1 for the empty footer.
        Assert.Equal(expected - 1, reg.GetTableFieldMaxCount(table, layout, R.NSD_MAX_INDEX_STYLE.Style_All, R.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal));
        Assert.Equal(expected, reg.TableCtrlIndex(table, layout).Items.Length);
    }

    [Fact]
    public void FieldNameAndInputRuleComeFromTheIndexName()
    {
        var reg = new R();
        R.NSD_PG_TableFieldInfo info = null;
        Assert.Equal("Str_BaikaTanka", reg.GetTableFieldName(Tbl_UriageMeisai, (int)R.CYRIBEX_Uriage_Meisai_TypeC_Info_TextIndex.Txt_BaikaTanka, ref info, 6));
        Assert.Equal(1, info.Int_HeaderMeisaiStyle);
        // Index 19 equals the count, one past the last field, and gives null.
        Assert.Null(reg.GetTableFieldName(Tbl_UriageMeisai, 19, ref info, 6));

        // This call sets up the input rules read below.
        reg.Init_InputInfo(null, -1, -1);
        Assert.Equal(1, reg[Tbl_UriageMeisai, 6].Items[(int)R.CYRIBEX_Uriage_Meisai_TypeC_Info_TextIndex.Txt_Suu].Txt_InputString);
        // Layout 1 of table 37 is read through the Hyakaten01 header enum, where Txt_DenpyouDay is
        // 5.
        Assert.Equal(2, reg[Tbl_UriageDenpyou, 1].Items[(int)R.NSD_Uriage_Header_Hyakaten01_Info_TextIndex.Txt_DenpyouDay].Txt_InputString);
    }

    /// <summary>項目名は画面・ステータスバー・メッセージに出る: 台帳と9種類の伝票の全項目に日本語の名前がある</summary>
    [Fact]
    public void EveryFieldHasAJapaneseName()
    {
        var reg = new R();
        reg.Init_InputInfo(null, -1, -1);
        int count = 0;
        foreach (int table in new[] { 3, 14, Tbl_UriageDenpyou, Tbl_UriageMeisai })
            for (int layout = 1; layout <= 9; layout++)
                foreach (var item in reg[table, layout].Items)
                {
                    // Passes when the name has at least one character outside ASCII.
                    Assert.Matches("[^\\x00-\\x7F]", item.Str_Name);
                    count++;
                }
        // Fails if the loops visited too few items, so an empty registry cannot pass.
        Assert.True(count > 500);
    }
}
