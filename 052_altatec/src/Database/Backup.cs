/*
 * Creates and removes an empty marker file named DBLOCKED under the client's WAV path. Creating it
 * truncates any existing file, and deleting checks that the file exists first, so removing an
 * absent file does nothing.
 */
using System.IO;

namespace altatec.Database {
	public static class Backup {

		static string lockFile = altatecClient.Paths.WavPfad + "DBLOCKED";
		
		public static bool Create() {

			return true;
		}

		public static void CreateLockFile() {
			File.Create(lockFile).Dispose();
		}

		public static void DeleteLockFile() {
			if(File.Exists(lockFile))
				File.Delete(lockFile);
		}
	}
}
