using System;
using System.Diagnostics;
using System.IO;


namespace CommonProcessLib.Control.Operation
{
    public class FileOperation
    {
		/// <summary>
		/// ファイル複写処理
		/// </summary>
		/// <param name="OriginFilePath"></param>
		/// <param name="CopyFilePath"></param>
		/// <param name="FileName"></param>
		/// <param name="IsOverWrite"></param>
		/// <returns></returns>
		public static bool Copy(string OriginFilePath, string CopyFilePath, string FileName, bool IsOverWrite)
		{
			// Copy does not add a separator: CopyFilePath must end with one, since the target is
			// the plain concatenation of folder and name.
			try
			{
				// パスと名前、コピー先が指定されているかチェック
				if (string.IsNullOrEmpty(OriginFilePath) || string.IsNullOrEmpty(CopyFilePath) || string.IsNullOrEmpty(FileName)) return false;

				// コピー元ファイルが存在するかチェック
				if (!File.Exists(OriginFilePath)) return false;
				
				// パスがなければ作成
				if (!Directory.Exists(CopyFilePath)) Directory.CreateDirectory(CopyFilePath);
				
				// コピー
				File.Copy(OriginFilePath, CopyFilePath + FileName, IsOverWrite);

				// A missing source or an empty argument gives false without throwing; other
				// failures from the copy propagate.
				return true;
			}
			catch (Exception except)
			{
				throw except;
			}
		}

		
		/// <summary>
		/// ファイル存在チェック処理
		/// </summary>
		/// <param name="FilePath"></param>
		/// <returns></returns>
		public static bool CheckFile(string FilePath)
		{
			// An empty or null path gives false rather than an exception.
			try
			{
				// ファイルパス指定が無い場合は、処理を返す
				if (string.IsNullOrEmpty(FilePath)) return false;

				// ファイルが指定フォルダに存在するか
				return File.Exists(FilePath);
			}
			catch (Exception except)
			{
				throw except;
			}
		}

		/// <summary>
		/// ファイル削除処理
		/// </summary>
		/// <param name="FilePath"></param>
		/// <returns></returns>
		public static bool Delete(string FilePath)
		{
			// A null or empty path returns false; note that File.Delete on a nonexistent file does
			// not throw, so true does not prove a file was removed.
			try
			{
				// ファイルパス指定が無い場合は、処理を返す
				if (string.IsNullOrEmpty(FilePath)) return false;

				// ファイル削除
				File.Delete(FilePath);

				return true;
			}
			catch (IOException IO)
			{
				// A locked or in-use file is logged and reported as false.
				Debug.Write(IO.Message + "\n\r");
				return false;
			}
			catch (UnauthorizedAccessException Un)
			{
				// Lack of permission is likewise logged and reported as false.
				Debug.Write(Un.Message + "\n\r");
				return false;
			}

			catch (Exception except)
			{
				Debug.Write(except.Message + "\n\r");
				throw except;
			}
		}

        /// <summary>
        /// フォルダ内のファイル一覧の取得
        /// </summary>
        /// <param name="FilePath"></param>
        /// <returns></returns>
        public static string[] GetFiles(string FilePath)
        {
            try
            {
                // Null is returned for an empty path, so callers must check for null as well as an
                // empty array.
                if (string.IsNullOrEmpty(FilePath)) return null;

                string[] files = Directory.GetFiles(FilePath);

                return files;
            }
            catch (DirectoryNotFoundException die)
            {
                Debug.Write(die.Message);
                // A nonexistent folder also returns null instead of throwing.
                return null;
            }
            catch (Exception except)
            {
                throw except;
            }
        }
    }
}
