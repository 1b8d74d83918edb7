// Stand-in for the FTP client library (CalriNo.FTP) that the session uses to reach the folders
// of the controller. Only the members the session calls are here; the FTP work is done by the
// FluentFTP package. Commands that fail leave the state as it was instead of throwing, as the
// session expects: it checks IsConnected after Connect and WorkDir after ChangeWorkDir.
using System;
using System.Collections.Generic;
using System.Net;
using FluentFTP;

namespace CalriNo.FTP
{
	/// <summary>
	/// One entry of a directory listing.
	/// </summary>
	public class FileItem
	{
		private string m_strFileTitle;
		private bool m_bIsDirectory;

		public FileItem(string pstrFileTitle, bool pbIsDirectory)
		{
			m_strFileTitle = pstrFileTitle;
			m_bIsDirectory = pbIsDirectory;
		}

		/// <summary>
		/// Name of the file or folder, without its path.
		/// </summary>
		public string FileTitle
		{
			get { return m_strFileTitle; }
		}

		public bool IsDirectory
		{
			get { return m_bIsDirectory; }
		}
	}

	/// <summary>
	/// One FTP session on port 21 of Hostname. Paths are relative to WorkDir unless they start
	/// with '/'.
	/// </summary>
	public class FtpConnection
	{
		private FtpClient m_oClient = null;
		private string m_strWorkDir = "";
		private FileItem[] m_aoListing = new FileItem[0];

		/// <summary>
		/// Local address to connect from; empty or 0.0.0.0 lets the system choose.
		/// </summary>
		public string LocalIPAddress = "";
		public string Hostname = "";
		public string Username = "";
		public string Password = "";

		public FtpConnection()
		{
		}

		public bool IsConnected
		{
			get { return m_oClient != null && m_oClient.IsConnected; }
		}

		/// <summary>
		/// The server's current folder, for example /Disk/LEC/Jobs.
		/// </summary>
		public string WorkDir
		{
			get { return m_strWorkDir; }
		}

		public void Connect()
		{
			try
			{
				m_oClient = new FtpClient(Hostname, Username, Password);
				if (LocalIPAddress.Length > 0 && LocalIPAddress != "0.0.0.0")
					m_oClient.Config.SocketLocalIp = IPAddress.Parse(LocalIPAddress);
				m_oClient.Connect();
				m_strWorkDir = m_oClient.GetWorkingDirectory();
			}
			catch (Exception)
			{
				Abort();
			}
		}

		/// <summary>
		/// WorkDir stays as it was when the folder cannot be entered.
		/// </summary>
		public void ChangeWorkDir(string pstrPath)
		{
			try
			{
				m_oClient.SetWorkingDirectory(pstrPath);
				m_strWorkDir = m_oClient.GetWorkingDirectory();
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Lists WorkDir for GetDirectoryListing; false when the listing failed.
		/// </summary>
		public bool GetList()
		{
			try
			{
				List<FileItem> lstItems = new List<FileItem>();
				foreach (FtpListItem oItem in m_oClient.GetListing())
					lstItems.Add(new FileItem(oItem.Name, oItem.Type == FtpObjectType.Directory));
				m_aoListing = lstItems.ToArray();
				return true;
			}
			catch (Exception)
			{
				m_aoListing = new FileItem[0];
				return false;
			}
		}

		/// <summary>
		/// The entries found by the last GetList.
		/// </summary>
		public FileItem[] GetDirectoryListing()
		{
			return m_aoListing;
		}

		public void MakeDir(string pstrPath)
		{
			try
			{
				m_oClient.CreateDirectory(pstrPath);
			}
			catch (Exception)
			{
			}
		}

		public void Delete(string pstrPath)
		{
			try
			{
				m_oClient.DeleteFile(pstrPath);
			}
			catch (Exception)
			{
			}
		}

		public void Rename(string pstrPath, string pstrNewPath)
		{
			try
			{
				m_oClient.Rename(pstrPath, pstrNewPath);
			}
			catch (Exception)
			{
			}
		}

		public bool FileExists(string pstrPath)
		{
			try
			{
				return m_oClient.FileExists(pstrPath);
			}
			catch (Exception)
			{
				return false;
			}
		}

		/// <summary>
		/// Copies the remote file over pstrLocalPath.
		/// </summary>
		public bool DownloadFile(string pstrRemotePath, string pstrLocalPath)
		{
			try
			{
				return m_oClient.DownloadFile(pstrLocalPath, pstrRemotePath) == FtpStatus.Success;
			}
			catch (Exception)
			{
				return false;
			}
		}

		/// <summary>
		/// Copies pstrLocalPath over the remote file.
		/// </summary>
		public bool UploadFile(string pstrLocalPath, string pstrRemotePath)
		{
			try
			{
				return m_oClient.UploadFile(pstrLocalPath, pstrRemotePath) == FtpStatus.Success;
			}
			catch (Exception)
			{
				return false;
			}
		}

		public void Disconnect()
		{
			try
			{
				m_oClient.Disconnect();
			}
			catch (Exception)
			{
			}
			Abort();
		}

		/// <summary>
		/// Closes the connection at once; a transfer running on another thread then fails.
		/// </summary>
		public void Abort()
		{
			FtpClient oClient = m_oClient;
			m_oClient = null;
			if (oClient != null)
				oClient.Dispose();
		}
	}
}
