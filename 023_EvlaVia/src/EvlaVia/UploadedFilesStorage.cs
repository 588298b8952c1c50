/*
 * Plain data holders: UploadedFilesStorage groups a storage path, key, last usage time and a list
 * of UploadedFileInfo records, each describing one stored file.
 */
using System;
using System.Collections.Generic;

namespace EvlaVia
{
public class UploadedFilesStorage
{
	public string Path
	{
		get;
		set;
	}

	public string Key
	{
		get;
		set;
	}

	public DateTime LastUsageTime
	{
		get;
		set;
	}

	public IList<UploadedFileInfo> Files
	{
		get;
		set;
	}
}

public class UploadedFileInfo
{
	public string UniqueFileName
	{
		get;
		set;
	}
	public string OriginalFileName
	{
		get;
		set;
	}
	public string FilePath
	{
		get;
		set;
	}
	public string FileSize
	{
		get;
		set;
	}
}
}
