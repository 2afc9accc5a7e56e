namespace SELTARIA.COMN
{
    /// <summary>
    /// ExcelInfo の処理結果
    /// </summary>
    public class ResultExcelInfoPerson
    {
        /// <summary>取得した値（セルの値、シート名など）</summary>
        public string Value { get; set; }

        /// <summary>処理が成功したかどうか</summary>
        public bool IsResult { get; set; }

        /// <summary>失敗時のエラー内容</summary>
        public string ResultContent { get; set; }

        /// <summary>件数（シート数、シート位置）</summary>
        public int Count { get; set; }
    }
}
