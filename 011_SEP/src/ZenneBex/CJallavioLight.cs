/*
 * Links one dossier to the server object. NewRequest stamps every request with the dossier guid
 * and the Jallavio_Light types. Call wraps each public operation: it resets m_SEPError, runs the
 * steps and turns any exception into an error, while Check turns a refused response into one. An
 * upload opens a batch, sends each file in fixed-size chunks, then closes the batch. A download
 * opens a batch and pulls each listed file by offset until the server flags the last chunk. The
 * other methods make single calls for status, ProSCAN activation and scanned images, and report
 * failure as false or null with details in m_SEPError.
 */
using System;
using System.Collections.Generic;
using System.IO;
using ClOutils;

namespace ZenneBex
{
    /// <summary>
    /// 	Liaison d'un dossier Jallavio Light avec le serveur ZenneBex: envoi et réception du dossier par lots
    /// 	de morceaux de fichiers, état du dossier, activation ProSCAN et images scannées.
    /// 	(015 keeps one rooted in a GCHandle: JallavioLightRoot_Assign/Deref/Get.)
    /// </summary>
    public class CJallavioLight
    {
        /// <summary>
        /// The chunk size is in bytes and is used in both directions. A 70000-byte file goes up as
        /// 32768, 32768 and 4464 bytes at offsets 0, 32768 and 65536.
        /// </summary>
        public const int ChunkSize = 32768;

        private readonly TalsatroSoftwareServer m_pServer = new TalsatroSoftwareServer();

        private readonly string m_strDossierGuid;

        public readonly CSEPError m_SEPError = new CSEPError();

        public CJallavioLight(string strDossierGuid)
        {
            m_strDossierGuid = strDossierGuid;
        }

        /// <summary>
        /// The guid given to the constructor is copied into every request, so it decides which
        /// dossier each operation targets.
        /// </summary>
        private T NewRequest<T>() where T : BaseRequest, new()
        {
            return new T { DossierGuid = m_strDossierGuid, SoftwareType = enumSoftwareType.Jallavio_Light, LinkType = enumSoftwareLinkType.Jallavio_Light };
        }

        //- appel d'une ou plusieurs opérations: refus, faute SOAP ou transport vont dans m_SEPError
        private bool Call(Func<bool> calls)
        {
            // Resetting first means an error from an earlier operation does not survive a later
            // success.
            m_SEPError.Reset();
            try
            {
                // The steps return false once Check has recorded a refusal. The catch also takes
                // file errors such as a missing local file, not only SOAP or transport faults.
                return calls();
            }
            catch (Exception e)
            {
                return m_SEPError.SetError(e);
            }
        }

        private bool Check(BaseResponse response)
        {
            // SetError runs only on refusal, because of the short-circuit, and the result is then
            // whatever SetError returns.
            return response.Success || m_SEPError.SetError(response.ErrorLevel.ToString(), response.ErrorMessage);
        }

        //- envoie les fichiers du dossier dans un lot montant, par morceaux
        public bool SendDossier(string[] aFiles)
        {
            return Call(() =>
            {
                OpenDossierBatchRequest open = NewRequest<OpenDossierBatchRequest>();
                open.BatchType = enumBatchType.Upload;
                open.FileType = enumFileType.All;
                OpenDossierBatchResponse batch = m_pServer.OpenDossierBatch(open);
                if (!Check(batch))
                    return false;
                foreach (string strFile in aFiles)
                {
                    byte[] data = File.ReadAllBytes(strFile);
                    // The offset == 0 test makes an empty file still go up as one zero-length
                    // chunk at offset 0. For 0 bytes, one chunk of Math.Min(32768, 0) = 0 bytes is
                    // sent, then offset becomes 32768 and the loop stops.
                    for (int offset = 0; offset == 0 || offset < data.Length; offset += ChunkSize)
                    {
                        SendFileChunkRequest chunk = NewRequest<SendFileChunkRequest>();
                        chunk.BatchGuid = batch.BatchGuid;
                        // Only the bare file name is sent, so files with the same name in
                        // different folders go up under the same name.
                        chunk.FileName = Path.GetFileName(strFile);
                        chunk.Offset = offset;
                        // The last chunk is shortened: for a 70000-byte file at offset 65536 it
                        // holds 70000 - 65536 = 4464 bytes.
                        chunk.Data = new byte[Math.Min(ChunkSize, data.Length - offset)];
                        Array.Copy(data, offset, chunk.Data, 0, chunk.Data.Length);
                        if (!Check(m_pServer.SendFileChunk(chunk)))
                            return false;
                    }
                }
                // The close request is reached only after every chunk of every file has been
                // accepted.
                CloseDossierBatchRequest close = NewRequest<CloseDossierBatchRequest>();
                close.BatchGuid = batch.BatchGuid;
                return Check(m_pServer.CloseDossierBatch(close));
            });
        }

        //- reçoit les fichiers du dossier dans un lot descendant, par morceaux, dans strDirectory
        public bool GetDossier(string strDirectory, out string[] aFiles)
        {
            // The list lives outside the lambda so that files completed before a failure are still
            // returned through aFiles.
            List<string> files = new List<string>();
            bool bOk = Call(() =>
            {
                OpenDossierBatchRequest open = NewRequest<OpenDossierBatchRequest>();
                open.BatchType = enumBatchType.Download;
                open.FileType = enumFileType.All;
                OpenDossierBatchResponse batch = m_pServer.OpenDossierBatch(open);
                if (!Check(batch))
                    return false;
                Directory.CreateDirectory(strDirectory);
                // A null FileNames is treated as an empty batch: no files, and the method returns
                // true.
                foreach (string strName in batch.FileNames ?? new string[0])
                {
                    // Any directory part in the server's name is stripped for the local path, but
                    // the request still uses the name exactly as listed.
                    string strFile = Path.Combine(strDirectory, Path.GetFileName(strName));
                    using (FileStream f = File.Create(strFile))
                    {
                        GetFileChunkResponse chunk;
                        do
                        {
                            GetFileChunkRequest get = NewRequest<GetFileChunkRequest>();
                            get.BatchGuid = batch.BatchGuid;
                            get.FileName = strName;
                            // The offset is the number of bytes already written, so it advances by
                            // what the server actually returned, not by ChunkSize.
                            get.Offset = f.Length;
                            get.Length = ChunkSize;
                            chunk = m_pServer.GetFileChunk(get);
                            if (!Check(chunk))
                                return false;
                            // A chunk with null Data writes nothing, yet it still ends the loop if
                            // it is flagged as the last chunk.
                            f.Write(chunk.Data ?? new byte[0], 0, chunk.Data?.Length ?? 0);
                        } while (!chunk.LastChunk);
                    }
                    // A file is added only after its last chunk. A failure in mid-file leaves the
                    // partial file on disk but keeps it out of the list.
                    files.Add(strFile);
                }
                return true;
            });
            // aFiles is assigned even when the method fails.
            aFiles = files.ToArray();
            return bOk;
        }

        public DossierItem GetStatus()
        {
            GetDossierStatusResponse response = null;
            // The lambda captures response, and Item is read only when Call returned true, which
            // happens only after Check accepted a non-null response.
            return Call(() => Check(response = m_pServer.GetDossierStatus(NewRequest<GetDossierStatusRequest>()))) ? response.Item : null;
        }

        public bool ActivateProscan(string strActivationCode)
        {
            return Call(() =>
            {
                SetActivateProscanRequest request = NewRequest<SetActivateProscanRequest>();
                request.ActivationCode = strActivationCode;
                SetActivateProscanResponse response = m_pServer.GetActivateProscan(request);
                // An accepted response whose Activated is false is also turned into an error, with
                // the source "Proscan".
                return Check(response) && (response.Activated || m_SEPError.SetError("Proscan", "ProSCAN not activated"));
            });
        }

        //- envoie une image scannée; rend sa référence, ou null
        public string SendScannedImage(string strFile)
        {
            SendScannedImageResponse response = null;
            SendScannedImageRequest request = NewRequest<SendScannedImageRequest>();
            return Call(() =>
            {
                request.ImageName = Path.GetFileName(strFile);
                // Reading the file inside Call means a missing or unreadable file becomes an error
                // in m_SEPError and a null result.
                request.Image = File.ReadAllBytes(strFile);
                return Check(response = m_pServer.SendScannedImage(request));
            }) ? response.ImageGuid : null;
        }

        //- écrit l'image scannée strImageGuid dans strDirectory; rend son chemin, ou null
        public string GetScannedImage(string strImageGuid, string strDirectory)
        {
            string strFile = null;
            Call(() =>
            {
                GetScannedImageRequest request = NewRequest<GetScannedImageRequest>();
                request.ImageGuid = strImageGuid;
                GetScannedImageResponse response = m_pServer.GetScannedImage(request);
                if (!Check(response))
                    return false;
                Directory.CreateDirectory(strDirectory);
                // The server's image name is stripped of any directory part, so the file is
                // written directly in strDirectory.
                strFile = Path.Combine(strDirectory, Path.GetFileName(response.ImageName));
                File.WriteAllBytes(strFile, response.Image);
                return true;
            });
            return strFile;
        }

        public bool DeleteScannedImage(string strImageGuid)
        {
            return Call(() =>
            {
                DeleteScannedImageRequest request = NewRequest<DeleteScannedImageRequest>();
                request.ImageGuid = strImageGuid;
                // Success here means only that the server accepted the deletion request.
                return Check(m_pServer.DeleteScannedImage(request));
            });
        }
    }
}
