/*
 * Holds clsFile objects in the untyped list of CollectionBase, adding typed Add, Item and Remove
 * methods that cast entries back to clsFile.
 */
using System;

namespace WeltaRel
{
	public class clsFiles : System.Collections.CollectionBase
	{
		public clsFile Add(clsFile ValueFile)
		{
			this.InnerList.Add(ValueFile);
			return ValueFile;
		}

		/// <summary>
		/// New entries start with Found set to false, so their Valid reads 1 until a scan sets
		/// Found.
		/// </summary>
		public clsFile Add(string varPath, string fileName, string created, string modified, string varSize, string ext)
		{
			var myFSO = new clsFile();
			myFSO.Path = varPath;
			myFSO.Name = fileName;
			myFSO.Created = created;
			myFSO.Modified = modified;
			myFSO.Size = varSize;
			myFSO.ext = ext;
			myFSO.Found = false;
			this.InnerList.Add(myFSO);
			return myFSO;
		}

		public clsFile Item(int Index)
		{
			return ((clsFile)this.InnerList[Index]);
		}

		public clsFile Item(clsFile fileName)
		{
			// IndexOf gives -1 for an object not in the list, and the indexer then throws
			// ArgumentOutOfRangeException.
			int i = this.InnerList.IndexOf(fileName);
			return ((clsFile)this.InnerList[i]);
		}

		public void Remove(clsFile fileName)
		{
			// Removing an object that isn't in the list does nothing.
			if ((this.InnerList.Contains(fileName)))
			{
				this.InnerList.Remove(fileName);
			}
		}

		public void Remove(int Index)
		{
			clsFile obj = (clsFile)this.InnerList[Index];
			
			if ((obj != null))
			{
				this.InnerList.Remove(obj);
			}
		}
	}
}
