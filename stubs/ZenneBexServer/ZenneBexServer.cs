// Stand-in for the ZenneBex dossier-sync web service (TalsatroSoftwareServer), which can't be had: a SOAP
// server on loopback (ZenneBexServer.exe [prefix], default http://127.0.0.1:61828/) serving dossier batches
// (an upload batch gathers the files sent in chunks and replaces the dossier's files when closed, raising its
// version; a download batch serves them in chunks), dossier status and scanned images, kept in memory.
// ProSCAN activation is a licence check: the stand-in always refuses it. An unknown batch answers a SOAP fault.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using ZenneBex;

namespace Stubs
{
    public class ZenneBexServer
    {
        public const string Namespace = "http://www.talsatro.com/TalsatroSoftwareServer";

        class Dossier
        {
            public int Version;
            public Dictionary<string, byte[]> Files = new Dictionary<string, byte[]>();
            public Dictionary<string, KeyValuePair<string, byte[]>> Images = new Dictionary<string, KeyValuePair<string, byte[]>>();
        }

        class Batch
        {
            public string DossierGuid;
            public enumBatchType Type;
            public Dictionary<string, MemoryStream> Files = new Dictionary<string, MemoryStream>();
        }

        readonly Dictionary<string, Dossier> m_dossiers = new Dictionary<string, Dossier>();
        readonly Dictionary<string, Batch> m_batches = new Dictionary<string, Batch>();

        static int Main(string[] args)
        {
            using (Start(args.Length > 0 ? args[0] : "http://127.0.0.1:61828/"))
            {
                Console.WriteLine("ZenneBex stand-in listening; Enter ends it.");
                Console.ReadLine();
            }
            return 0;
        }

        public static IDisposable Start(string prefix) => new SoapListener(prefix, new ZenneBexServer(), Namespace);

        static T Ok<T>(T response) where T : BaseResponse
        {
            response.Success = true;
            response.ErrorLevel = enumErrorMessageLevel.Message;
            return response;
        }

        static T Refused<T>(T response, string message) where T : BaseResponse
        {
            response.Success = false;
            response.ErrorLevel = enumErrorMessageLevel.Error;
            response.ErrorMessage = message;
            return response;
        }

        Batch Find(string batchGuid, string dossierGuid, enumBatchType type)
        {
            if (batchGuid == null || !m_batches.TryGetValue(batchGuid, out Batch b) || b.DossierGuid != dossierGuid || b.Type != type)
                throw new ArgumentException("Unknown " + type + " batch: " + batchGuid);
            return b;
        }

        DossierItem Item(string guid)
        {
            Dossier d = m_dossiers[guid];
            return new DossierItem { DossierGuid = guid, Version = d.Version, NbrFiles = d.Files.Count, NbrScannedImages = d.Images.Count };
        }

        public OpenDossierBatchResponse OpenDossierBatch(OpenDossierBatchRequest Request)
        {
            if (string.IsNullOrEmpty(Request.DossierGuid))
                return Refused(new OpenDossierBatchResponse(), "Dossier guid missing");
            if (!m_dossiers.ContainsKey(Request.DossierGuid))
            {
                if (Request.BatchType == enumBatchType.Download)
                    return Refused(new OpenDossierBatchResponse(), "Unknown dossier " + Request.DossierGuid);
                m_dossiers.Add(Request.DossierGuid, new Dossier());
            }
            var batch = new Batch { DossierGuid = Request.DossierGuid, Type = Request.BatchType };
            string guid = Guid.NewGuid().ToString();
            m_batches.Add(guid, batch);
            return Ok(new OpenDossierBatchResponse
            {
                BatchGuid = guid,
                FileNames = Request.BatchType == enumBatchType.Download ? m_dossiers[Request.DossierGuid].Files.Keys.ToArray() : new string[0],
            });
        }

        public SendFileChunkResponse SendFileChunk(SendFileChunkRequest Request)
        {
            Batch b = Find(Request.BatchGuid, Request.DossierGuid, enumBatchType.Upload);
            if (!b.Files.TryGetValue(Request.FileName, out MemoryStream file))
                b.Files.Add(Request.FileName, file = new MemoryStream());
            if (Request.Offset != file.Length)
                return Refused(new SendFileChunkResponse { Size = file.Length }, "Chunk out of order: offset " + Request.Offset + ", received " + file.Length);
            file.Write(Request.Data ?? new byte[0], 0, Request.Data?.Length ?? 0);
            return Ok(new SendFileChunkResponse { Size = file.Length });
        }

        public GetFileChunkResponse GetFileChunk(GetFileChunkRequest Request)
        {
            Find(Request.BatchGuid, Request.DossierGuid, enumBatchType.Download);
            if (!m_dossiers[Request.DossierGuid].Files.TryGetValue(Request.FileName ?? "", out byte[] file))
                return Refused(new GetFileChunkResponse(), "No file " + Request.FileName);
            long offset = Math.Min(Math.Max(Request.Offset, 0), file.Length);
            int length = (int)Math.Min(Math.Max(Request.Length, 0), file.Length - offset);
            byte[] data = new byte[length];
            Array.Copy(file, offset, data, 0, length);
            return Ok(new GetFileChunkResponse { Data = data, LastChunk = offset + length >= file.Length });
        }

        public CloseDossierBatchResponse CloseDossierBatch(CloseDossierBatchRequest Request)
        {
            Batch b = Find(Request.BatchGuid, Request.DossierGuid, enumBatchType.Upload);
            m_batches.Remove(Request.BatchGuid);
            Dossier d = m_dossiers[b.DossierGuid];
            if (b.Files.Count > 0)
            {
                d.Files = b.Files.ToDictionary(f => f.Key, f => f.Value.ToArray());
                d.Version++;
            }
            return Ok(new CloseDossierBatchResponse { Item = Item(b.DossierGuid) });
        }

        public GetDossierStatusResponse GetDossierStatus(GetDossierStatusRequest Request)
        {
            if (Request.DossierGuid == null || !m_dossiers.ContainsKey(Request.DossierGuid))
                return Refused(new GetDossierStatusResponse(), "Unknown dossier " + Request.DossierGuid);
            return Ok(new GetDossierStatusResponse { Item = Item(Request.DossierGuid) });
        }

        public SetActivateProscanResponse GetActivateProscan(SetActivateProscanRequest Request) =>
            Refused(new SetActivateProscanResponse { Activated = false }, "ProSCAN activation refused");

        Dossier Images(BaseRequest request)
        {
            if (request.DossierGuid == null || !m_dossiers.TryGetValue(request.DossierGuid, out Dossier d))
                m_dossiers.Add(request.DossierGuid ?? "", d = new Dossier());
            return d;
        }

        public SendScannedImageResponse SendScannedImage(SendScannedImageRequest Request)
        {
            if (Request.Image == null || Request.Image.Length == 0)
                return Refused(new SendScannedImageResponse(), "Empty image");
            string guid = Guid.NewGuid().ToString();
            Images(Request).Images.Add(guid, new KeyValuePair<string, byte[]>(Request.ImageName, Request.Image));
            return Ok(new SendScannedImageResponse { ImageGuid = guid });
        }

        public GetScannedImageResponse GetScannedImage(GetScannedImageRequest Request)
        {
            if (!Images(Request).Images.TryGetValue(Request.ImageGuid ?? "", out var image))
                return Refused(new GetScannedImageResponse(), "No scanned image " + Request.ImageGuid);
            return Ok(new GetScannedImageResponse { ImageName = image.Key, Image = image.Value });
        }

        public DeleteScannedImageResponse DeleteScannedImage(DeleteScannedImageRequest Request)
        {
            if (!Images(Request).Images.Remove(Request.ImageGuid ?? ""))
                return Refused(new DeleteScannedImageResponse(), "No scanned image " + Request.ImageGuid);
            return Ok(new DeleteScannedImageResponse());
        }
    }
}
