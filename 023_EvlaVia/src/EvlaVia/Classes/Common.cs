/*
 * Holds a serializable record of flow values and a disposable reader that loads a stored file's
 * bytes from the database into memory. clsFileStream keeps one MemoryStream for its whole life.
 * Every read of FileMemoryStream empties that stream and picks an INIT code from the file ID and
 * the ReadFromCheckoutList flag. ReadFileStream then asks the database for the file size and
 * fetches the content in one call or in 1 MiB chunks, opening and closing its own connection.
 * Errors go to Common.Error_Display instead of being thrown, so callers may get an empty or
 * partial stream.
 */
using System;
using System.Collections;
using System.Web;
using System.Data;
using System.Data.SqlTypes;
using System.IO;
using System.Data.OleDb;
using DevExpress.Web.Data;
using System.Web.UI.WebControls;
using DBOperation;
using System.Data.SqlClient;
using System.IO.Compression;
using System.Net.NetworkInformation;
using System.Security.Cryptography;
using System.Net.Mail;
using GalbeRio;

namespace EvlaVia.Classes
{
    /// <summary>
    /// Plain container of string values describing a transfer between an origin and a destination
    /// step, marked Serializable so the runtime formatters can serialize instances.
    /// </summary>
    [Serializable]
    public class clsFlow
    {
        public clsFlow()
        {

        }

        public string TRANSID { get; set; }
        public string TRANSLOCATIONSIZE { get; set; }
        public string ORGID { get; set; }
        public string ORGSTEPLOCATIONSIZE { get; set; }

        public string STEPTOTRANSPINS { get; set; }
        public string STEPTOTRANSPOINTS { get; set; }
        public string DSTID { get; set; }
        public string DSTSTEPLOCATIONSIZE { get; set; }
        public string TRANSTOSTEPPINS { get; set; }
        public string TRANSTOSTEPPOINTS { get; set; }
    }

    public class clsFileStream : IDisposable
    {
        /// <summary>
        /// Fixed at construction; every read of FileMemoryStream loads the content for this ID.
        /// </summary>
        private string FileID;
        /// <summary>
        /// Replaced by a new database operation object on every ReadFileStream call and closed
        /// before that call returns.
        /// </summary>
        private clsSQLDBOperation objDB;

        /// <summary>
        /// The same instance is returned on every read, so a stream handed out earlier gets new
        /// content whenever the property is read again.
        /// </summary>
        private MemoryStream _FileMemorystream;

        private bool _ReadFromCheckoutList = false;
        private bool disposedValue;

        /// <summary>
        /// No database access happens here; content is loaded only when FileMemoryStream is read.
        /// </summary>
        public clsFileStream(string FileID)
        {
            try
            {
                this.FileID = FileID;
                _FileMemorystream = new MemoryStream();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        public bool ReadFromCheckoutList
        {
            get { return _ReadFromCheckoutList; }
            set { _ReadFromCheckoutList = value; }
        }

        /// <summary>
        /// Not cached: each get runs a full database read into the shared stream and returns it
        /// rewound to position 0.
        /// </summary>
        public MemoryStream FileMemoryStream
        {
            get
            {
                return GetFileStream(FileID, ReadFromCheckoutList);
            }
        }

        private MemoryStream GetFileStream(string strFileID, Boolean ReadFromCheckoutList)
        {
            try
            {
                // Truncating first keeps a shorter file from leaving the tail of a longer one read
                // earlier into the same stream.
                _FileMemorystream.SetLength(0);
                // The INIT code depends on prefix, length and flag: "FL" with 15 characters gives
                // "1" (checkout "4"), any other "FL" ID gives "0" ("3"), and "WF" gives "2" ("5").
                // Any other prefix reads nothing and returns the empty stream.
                if (ReadFromCheckoutList == false)
                {
                    if (strFileID.StartsWith("FL") == true && strFileID.Length == 15)
                    {
                        ReadFileStream(ref _FileMemorystream, strFileID, "1");
                    }
                    else if (strFileID.StartsWith("FL") == true)
                    {
                        ReadFileStream(ref _FileMemorystream, strFileID, "0");
                    }
                    else if (strFileID.StartsWith("WF"))
                    {
                        ReadFileStream(ref _FileMemorystream, strFileID, "2");
                    }
                }

                else
                {
                    if (strFileID.StartsWith("FL") == true && strFileID.Length == 15)
                    {
                        ReadFileStream(ref _FileMemorystream, strFileID, "4");
                    }
                    else if (strFileID.StartsWith("FL") == true)
                    {
                        ReadFileStream(ref _FileMemorystream, strFileID, "3");
                    }
                    else if (strFileID.StartsWith("WF"))
                    {
                        ReadFileStream(ref _FileMemorystream, strFileID, "5");
                    }
                }
                // ReadFileStream leaves the position at the end of the written bytes, so the
                // stream is rewound for the caller.
                _FileMemorystream.Seek(0, SeekOrigin.Begin);
                return _FileMemorystream;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                // Reached when the ID is null or after Dispose has set the field to null, in which
                // case null is returned; the stream is not rewound here.
                return _FileMemorystream;
            }
        }

        /// <summary>
        /// Appends the file's bytes to FileDownload at its current position and returns true on
        /// success or on a zero size, false after an error.
        /// </summary>
        private bool ReadFileStream(ref System.IO.MemoryStream FileDownload, string strFileID, string INIT)
        {

            Int64 v_fileChunksize;
            // Chunk size of 1 MiB (1024 × 1024 bytes), used only for files above the single-call
            // limit.
            v_fileChunksize = 1048576;
            DataSet stmDsImages = new DataSet();

            Int64 v_FilestreamLength = 0;
            byte[] buffer = null;

            ArrayList arrPara = new ArrayList();
            ArrayList arrValue = new ArrayList();
            ArrayList arrParaDir = new ArrayList();
            ArrayList arrSize = new ArrayList();
            ArrayList arrCompressMode = new ArrayList();

            ArrayList arrField = new ArrayList();
            ArrayList arrOldValue = new ArrayList();
            ArrayList arrNewValue = new ArrayList();

            try
            {
                this.objDB = new clsSQLDBOperation(Common.GetConnStr());
                this.objDB.OpenConnection();

                // The size is asked first, and single quotes in both values are doubled so they
                // stay inside their quoted SQL literals.
                v_FilestreamLength = Convert.ToInt64(this.objDB.cmdExecuteScalar("SELECT DBO.GET_FILESIZE('" + INIT.Replace("'", "''") + "','" + strFileID.Replace("'", "''") + "')"));

                // A zero size writes nothing and counts as success, so the content query is never
                // run for an empty file.
                if (v_FilestreamLength == 0)
                {
                    this.objDB.closeConnection();
                    return true;
                }


                // Files of up to 100 MiB (100 × 1048576 bytes) are fetched in a single procedure
                // call.
                if (v_FilestreamLength <= Convert.ToInt64(104857600))
                {
                    arrPara.Add("INIT");
                    // The single-call path passes INIT plus 6, so "1" becomes "7" and "5" becomes
                    // "11", with offset 0 and the full length.
                    arrValue.Add((System.Convert.ToInt32(INIT) + 6).ToString());
                    arrSize.Add(1);
                    arrParaDir.Add(SqlDbType.Char);
                    arrCompressMode.Add(1);

                    arrPara.Add("FID");
                    arrValue.Add(strFileID);
                    arrSize.Add(1);
                    arrParaDir.Add(SqlDbType.VarChar);
                    arrCompressMode.Add(strFileID.Length);

                    arrPara.Add("FILEOFFSET");
                    arrValue.Add(0);
                    arrSize.Add(1);
                    arrParaDir.Add(SqlDbType.BigInt);
                    arrCompressMode.Add(1);

                    arrPara.Add("LENGTHOFDATA");
                    arrValue.Add(v_FilestreamLength);
                    arrSize.Add(1);
                    arrParaDir.Add(SqlDbType.Int);
                    arrCompressMode.Add(v_FilestreamLength);

                    stmDsImages = this.objDB.storeProcedureDataset("READFROMFILESTREAM", arrPara, arrValue, null, arrSize, arrParaDir, arrCompressMode);
                    // The content comes back as a byte array in the first column of the first row
                    // of the first table.
                    buffer = (byte[])stmDsImages.Tables[0].Rows[0][0];
                    FileDownload.Write(buffer, 0, buffer.Length);

                    arrPara.Clear();
                    arrValue.Clear();
                    arrSize.Clear();
                    arrField.Clear();
                    arrParaDir.Clear();
                    arrCompressMode.Clear();
                    stmDsImages.Clear();
                }
                else
                {

                    // Offsets start at 1 and step by a whole chunk. For a size of 104857700, this
                    // gives 101 passes: 100 full chunks at offsets 1, 1048577, … 103809025, then a
                    // final one at 104857601.
                    for (Int64 v_fileOffset = 1; v_fileOffset <= v_FilestreamLength; v_fileOffset += v_fileChunksize)
                    {
                        // A full chunk fits when it ends at or before the total size; otherwise
                        // the remainder branch requests only what is left.
                        if (v_fileOffset + v_fileChunksize <= v_FilestreamLength)
                        {
                            arrPara.Add("INIT");
                            arrValue.Add(INIT.ToString());
                            arrSize.Add(1);
                            arrParaDir.Add(SqlDbType.Char);
                            arrCompressMode.Add(1);

                            arrPara.Add("FID");
                            arrValue.Add(strFileID);
                            arrSize.Add(1);
                            arrParaDir.Add(SqlDbType.VarChar);
                            arrCompressMode.Add(10);

                            arrPara.Add("FILEOFFSET");
                            arrValue.Add(v_fileOffset);
                            arrSize.Add(1);
                            arrParaDir.Add(SqlDbType.BigInt);
                            arrCompressMode.Add(v_fileOffset);

                            arrPara.Add("LENGTHOFDATA");
                            arrValue.Add(v_fileChunksize);
                            arrSize.Add(1);
                            arrParaDir.Add(SqlDbType.Int);
                            arrCompressMode.Add(v_fileChunksize);

                            stmDsImages = this.objDB.storeProcedureDataset("READFROMFILESTREAM", arrPara, arrValue, null, arrSize, arrParaDir, arrCompressMode);
                            buffer = (byte[])stmDsImages.Tables[0].Rows[0][0];
                            FileDownload.Write(buffer, 0, buffer.Length);

                            // The lists must be emptied after each call because Add appends, so
                            // the next chunk would otherwise send eight parameters instead of
                            // four.
                            arrPara.Clear();
                            arrValue.Clear();
                            arrSize.Clear();
                            arrField.Clear();
                            arrParaDir.Clear();
                            arrCompressMode.Clear();
                            stmDsImages.Clear();
                        }

                        else
                        {
                            arrPara.Add("INIT");
                            arrValue.Add(INIT.ToString());
                            arrSize.Add(1);
                            arrParaDir.Add(SqlDbType.Char);
                            arrCompressMode.Add(1);

                            arrPara.Add("FID");
                            arrValue.Add(strFileID);
                            arrSize.Add(1);
                            arrParaDir.Add(SqlDbType.VarChar);
                            arrCompressMode.Add(10);

                            arrPara.Add("FILEOFFSET");
                            arrValue.Add(v_fileOffset);
                            arrSize.Add(1);
                            arrParaDir.Add(SqlDbType.BigInt);
                            arrCompressMode.Add(0);

                            arrPara.Add("LENGTHOFDATA");
                            // The remainder length counts from the 1-based offset to the last
                            // byte. In the example above, 104857700 − 104857601 + 1 = 100 bytes.
                            arrValue.Add(v_FilestreamLength - v_fileOffset + 1);
                            arrSize.Add(1);
                            arrParaDir.Add(SqlDbType.Int);
                            arrCompressMode.Add(0);

                            stmDsImages = this.objDB.storeProcedureDataset("READFROMFILESTREAM", arrPara, arrValue, null, arrSize, arrParaDir, arrCompressMode);
                            buffer = (byte[])stmDsImages.Tables[0].Rows[0][0];
                            FileDownload.Write(buffer, 0, buffer.Length);

                            arrPara.Clear();
                            arrValue.Clear();
                            arrSize.Clear();
                            arrField.Clear();
                            arrParaDir.Clear();
                            arrCompressMode.Clear();
                            stmDsImages.Clear();
                        }

                    }
                }
                // Closed on the success path; the early return above and the catch below close it
                // too.
                this.objDB.closeConnection();
                return true;
            }
            catch (Exception ex)
            {
                // Bytes already written before the failure stay in FileDownload.
                if (this.objDB != null) this.objDB.closeConnection();
                Common.Error_Display(ex);
                return false;
            }
            finally
            {
                // Runs after every return path, including the zero-size early return.
                stmDsImages.Dispose();
                buffer = null;
            }
        }

        /// <summary>
        /// Frees the shared stream only on an explicit Dispose call. The flag is set in both cases,
        /// so a second call does nothing.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    _FileMemorystream.Close();
                    _FileMemorystream.Dispose();
                    _FileMemorystream = null;

                    // Forces a full garbage collection and waits for pending finalizers, so
                    // Dispose blocks until both finish.
                    GC.Collect();

                    GC.WaitForPendingFinalizers();
                }
            }
            disposedValue = true;
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }


    }
}
