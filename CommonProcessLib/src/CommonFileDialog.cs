/*
 * Wraps the WinForms SaveFileDialog and OpenFileDialog so callers get the chosen path through a
 * ref argument and the DialogResult as the return value. Both methods start in the desktop folder,
 * show the dialog modally, copy the path into FileName only on OK, and then dispose the dialog.
 * The save method takes its filter and suggested name from the caller, while the open method fixes
 * the filter to .xls files.
 */
using System;
using System.Windows.Forms;

namespace CommonProcessLib
{
    /// <summary>
    /// 共通のファイルダイアログ
    /// </summary>
    public class CommonFileDialog
    {

        /// <summary>
        /// 保存用のファイルダイアログを表示(Excelファイル専用)
        /// </summary>
        /// <param name="FileName">選択したファイルパスを取った文字列のリファレンス引数</param>
        /// <param name="newFileName">初期ファイル名</param>
        /// <param name="Filter">フィルター</param>
        /// <returns>ダイアログ結果</returns>
        /// <remarks>選択したファイルパスはFileName引数の指すアドレスに格納される</remarks>
        public static DialogResult showSaveFileDialog(ref string FileName, string newFileName, string Filter)
        {
            var saveFileDialog = new SaveFileDialog();
            
            //ファイル名
            saveFileDialog.FileName = newFileName;
            //ディレクトリ
            saveFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory);
            //フィルター
            saveFileDialog.Filter = Filter;
            // FilterIndex is 1-based, so this selects the first entry of the caller's Filter
            // string.
            saveFileDialog.FilterIndex = 1;
            //タイトル
            saveFileDialog.Title = "保存先のファイルを選択してください";
            //ダイアログを開く際に現在のディレクトリを復元するか
            saveFileDialog.RestoreDirectory = true;
            //同じファイル名の存在するファイルを保存しようとしたときに警告するか
            saveFileDialog.OverwritePrompt = true;
            //存在しないパスが指定されたとき警告を表示するか
            saveFileDialog.CheckPathExists = true;

            //ダイアログを表示する
            var res = saveFileDialog.ShowDialog();
            //ダイアログの選択結果が「OK」だったら「TRUE」
            if (res == DialogResult.OK)
                FileName = saveFileDialog.FileName;
            // The path is read before Dispose. On Cancel, FileName keeps whatever value the caller
            // passed in.
            saveFileDialog.Dispose();
            return res;
        }

        /// <summary>
        /// 読み込み用のファイルダイアログを表示(Excelファイル専用)
        /// </summary>
        /// <returns>ダイアログ結果</returns>
        /// <param name="FileName">選択したファイルパスを取った文字列のリファレンス引数</param>
        /// <remarks>選択したファイルパスはFileName引数の指すアドレスに格納される</remarks>
        public static DialogResult showLoadFileDialog(ref string FileName)
        {
            var openFileDialog = new OpenFileDialog();

            
            // No file name is suggested; the value the caller passes in FileName is not shown in
            // the dialog.
            openFileDialog.FileName = string.Empty;
            //ディレクトリ
            openFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory);
            //フィルター
            openFileDialog.Filter = @"Excelファイル(*.xls)|*.xls;";
            // The filter has only one entry, which index 1 selects.
            openFileDialog.FilterIndex = 1;
            //タイトル
            openFileDialog.Title = "開くファイルを選択してください";
            //ダイアログを開く際に現在のディレクトリを復元するか
            openFileDialog.RestoreDirectory = true;
            // With CheckFileExists, the dialog warns and stays open when the entered name is not
            // an existing file.
            openFileDialog.CheckFileExists = true;
            //存在しないパスが指定されたとき警告を表示するか
            openFileDialog.CheckPathExists = true;

            //ダイアログを表示する
            var res = openFileDialog.ShowDialog();
            //ダイアログの選択結果が「OK」だったら「TRUE」
            if (res == DialogResult.OK)
                FileName = openFileDialog.FileName;
            // Same order as the save dialog: the path is read first, then the dialog is disposed.
            openFileDialog.Dispose();
            return res;
        }
    }
}
