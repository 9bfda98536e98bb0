using System;
using System.IO;
using System.Xml.Serialization;
using ClOutils;

namespace SEP
{
    /// <summary>
    /// 	Appel d'une opération Jallavio: sérialisation de la requête si le dossier le demande, appel,
    /// 	et erreur (refus, faute SOAP ou transport) reportée dans le CSEPError de la classe appelante.
    /// </summary>
    internal static class SepCall
    {
        //- option du dossier: SepSerialize=1 sérialise chaque requête dans SepSerializePath
        internal static unsafe void LoadSerialize(CCommon* pCommon, out int bSepSerialize, out string strSepSerializePath)
        {
            bSepSerialize = pCommon->GetAt("SepSerialize") == "1" ? 1 : 0;
            strSepSerializePath = pCommon->GetAt("SepSerializePath");
        }

        //- contexte Jallavio (compte du dossier) pour une requête
        internal static unsafe bool Context(CDossier* pDossier, CSEPError error, JallavioSepInterfaces pSep, enumEnvironment nEnvironment, out JallavioContext context)
        {
            context = new JallavioContext();
            CSEPJallavioContext ctx = new CSEPJallavioContext(pDossier, null);
            if (!ctx.Initialize(pSep, context, nEnvironment))
                return error.SetError(ctx.m_SEPError);
            return true;
        }

        //- fiche client ou fournisseur du dossier
        internal static Party Party(System.Collections.Generic.Dictionary<string, string> row)
        {
            Party party = new Party();
            row.TryGetValue("Code", out party.Code);
            row.TryGetValue("Name", out party.Name);
            row.TryGetValue("VatNumber", out party.VatNumber);
            row.TryGetValue("Email", out party.Email);
            row.TryGetValue("SepGuid", out party.SepGuid);
            return party;
        }

        internal static bool Run<TRequest, TResponse>(CSEPError error, int bSepSerialize, string strSepSerializePath,
                                                      TRequest request, Func<TRequest, TResponse> operation, out TResponse response)
            where TResponse : ResponseBase
        {
            error.Reset();
            response = null;
            try
            {
                if (bSepSerialize != 0)
                {
                    Directory.CreateDirectory(strSepSerializePath);
                    using (FileStream f = File.Create(Path.Combine(strSepSerializePath, typeof(TRequest).Name + ".xml")))
                        new XmlSerializer(typeof(TRequest)).Serialize(f, request);
                }
                response = operation(request);
            }
            catch (Exception e)
            {
                return error.SetError(e);
            }
            if (!response.Success)
                return error.SetError(response.Severity.ToString(), response.Message);
            return true;
        }
    }
}
