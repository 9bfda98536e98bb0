namespace Talsatro.Software.ProSCAN.Exceptions
{
	using System;

	//--- UnexpectedProSCANException		
	/// <summary>La classe d'exceptions UnexpectedProSCANException</summary>
	/// <remarks>
	/// Ces exceptions proviennent d'un problème technique (bug) pour lequel il se peut 
	/// que l'utilisateur ne puisse rien faire pour les corriger. Si l'exception est générée 
	/// par l'application cliente (l'application n'utilise pas la dll), afficher un système 
	/// de message à l'utilisateur pour la soulever au niveau supérieur.
	/// </remarks>
	/// 
	[Serializable]
	public class UnexpectedProSCANException : System.Exception
	{
		/// <summary>
		/// Prefixes every message with "Error ProSCAN : ", so the caller's text is never the whole
		/// Message.
		/// </summary>
		public UnexpectedProSCANException(string message)
			: base("Error ProSCAN : " + message) { }

		/// <summary>
		/// Used when only the cause is known. The message is fixed, so the details live only in
		/// InnerException. SelectLeft relies on this overload to wrap both its own argument errors
		/// and unforeseen failures.
		/// </summary>
		public UnexpectedProSCANException(System.Exception inner)
			: base("Error ProSCAN : " + "Erreur inconnue ", inner) { }

		/// <summary>
		/// Keeps the caller's message and the original exception, so both the context and the root
		/// cause reach the upper layer.
		/// </summary>
		public UnexpectedProSCANException(string message, System.Exception inner)
			: base("Error ProSCAN : " + message, inner) { }
	}

	//--- ExpectedProSCANException
	/// <summary>La classe d'exceptions ExpectedProSCANException</summary>
	/// <remarks>
	/// Ces exceptions doivent être bien identifiées car elle sont généralement 
	/// associés à des erreurs utilisateur (ex : inscriptions des données erronées, ...). 
	/// Pour chaque exception de ce type, l'utilisateur devrait avoir la possibilité 
	/// d'effectuer une action pour corriger l'exception. Par exemple, si l'exception 
	/// est une FileNotFoundException, permetter à l'utilisateur de parcourir un système 
	/// de fichier pour retrouver le fichier ...
	/// </remarks>
	/// 
	[Serializable]
	public class ExpectedProSCANException : System.Exception
	{
		/// <summary>Constructeur qui reçoit un message (string) en paramètre</summary>
		public ExpectedProSCANException(string strMessage) : base(String.Format("{0}", strMessage)) { }
	}

	/// <summary>La classe d'exceptions ExpectedDBException</summary>
	/// <remarks>
	/// Ces exceptions doivent être bien identifiées car elle sont généralement 
	/// associés à des erreurs utilisateur (ex : inscriptions des données erronées, ...). 
	/// Pour chaque exception de ce type, l'utilisateur devrait avoir la possibilité 
	/// d'effectuer une action pour corriger l'exception. Par exemple, si l'exception 
	/// est une FileNotFoundException, permetter à l'utilisateur de parcourir un système 
	/// de fichier pour retrouver le fichier ...
	/// </remarks>
	/// 
	[Serializable]
	public class ExpectedDBException : System.Exception
	{
		/// <summary>Constructeur qui reçoit un message (string) en paramètre</summary>
		public ExpectedDBException(string strMessage) : base(String.Format("{0}", strMessage)) { }
	}

	/// <summary>La classe d'exceptions ExpectedProscanVerifException</summary>
	/// <remarks>
	/// Ces exceptions doivent être bien identifiées car elle sont généralement 
	/// associés à des erreurs utilisateur (ex : inscriptions des données erronées, ...). 
	/// Pour chaque exception de ce type, l'utilisateur devrait avoir la possibilité 
	/// d'effectuer une action pour corriger l'exception. Par exemple, si l'exception 
	/// est une FileNotFoundException, permetter à l'utilisateur de parcourir un système 
	/// de fichier pour retrouver le fichier ...
	/// </remarks>
	/// 
	[Serializable]
	public class ExpectedProscanVerifException : ExpectedProSCANException
	{
		/// <summary>Constructeur qui reçoit un message (string) en paramètre</summary>
		public ExpectedProscanVerifException(string message) : base(message) { }
	}

	/// <summary>La classe d'exceptions ExpectedScanException</summary>
	/// <remarks>
	/// Ces exceptions doivent être bien identifiées car elle sont généralement 
	/// associés à des erreurs utilisateur (ex : inscriptions des données erronées, ...). 
	/// Pour chaque exception de ce type, l'utilisateur devrait avoir la possibilité 
	/// d'effectuer une action pour corriger l'exception. Par exemple, si l'exception 
	/// est une FileNotFoundException, permetter à l'utilisateur de parcourir un système 
	/// de fichier pour retrouver le fichier ...
	/// </remarks>
	/// 
	[Serializable]
	public class ExpectedScanException : ExpectedProSCANException
	{
		/// <summary>Constructeur qui reçoit un message (string) en paramètre</summary>
		public ExpectedScanException(string message) : base(message) { }
	}

	/// <summary>La classe d'exceptions ExpectedScanProfileException</summary>
	/// <remarks>
	/// Ces exceptions doivent être bien identifiées car elle sont généralement 
	/// associés à des erreurs utilisateur (ex : inscriptions des données erronées, ...). 
	/// Pour chaque exception de ce type, l'utilisateur devrait avoir la possibilité 
	/// d'effectuer une action pour corriger l'exception. Par exemple, si l'exception 
	/// est une FileNotFoundException, permetter à l'utilisateur de parcourir un système 
	/// de fichier pour retrouver le fichier ...
	/// </remarks>
	/// 
	[Serializable]
	public class ExpectedScanProfileException : ExpectedProSCANException
	{
		/// <summary>Constructeur qui reçoit un message (string) en paramètre</summary>
		public ExpectedScanProfileException(string message) : base(message) { }
	}

	/// <summary>La classe d'exceptions ExpectedDalmerenException</summary>
	/// <remarks>
	/// Ces exceptions doivent être bien identifiées car elle sont généralement 
	///	associés à des erreurs utilisateur (ex : inscriptions des données erronées, ...). 
	///	Pour chaque exception de ce type, l'utilisateur devrait avoir la possibilité 
	///	d'effectuer une action pour corriger l'exception. Par exemple, si l'exception 
	///	est une FileNotFoundException, permetter à l'utilisateur de parcourir un système 
	///	de fichier pour retrouver le fichier ...
	/// </remarks>
	/// 
	[Serializable]
	public class ExpectedDalmerenException : ExpectedProSCANException
	{
		/// <summary>Constructeur qui reçoit un message (string) en paramètre</summary>
		public ExpectedDalmerenException(string message) : base(message) { }
	}

	/// <summary>La classe d'exceptions ExpectedAbbyException</summary>
	/// <remarks>
	/// Ces exceptions doivent être bien identifiées car elle sont généralement 
	/// associés à des erreurs utilisateur (ex : inscriptions des données erronées, ...). 
	/// Pour chaque exception de ce type, l'utilisateur devrait avoir la possibilité 
	/// d'effectuer une action pour corriger l'exception. Par exemple, si l'exception 
	/// est une FileNotFoundException, permetter à l'utilisateur de parcourir un système 
	/// de fichier pour retrouver le fichier ...
	/// </remarks>
	/// 
	[Serializable]
	public class ExpectedAbbyException : ExpectedProSCANException
	{
		/// <summary>Constructeur qui reçoit un message (string) en paramètre</summary>
		public ExpectedAbbyException(string message) : base(message) { }
	}

	/// <summary>La classe d'exceptions ExpectedThreadException</summary>
	/// <remarks>
	/// Ces exceptions doivent être bien identifiées car elle sont généralement 
	/// associés à des erreurs utilisateur (ex : inscriptions des données erronées, ...). 
	/// Pour chaque exception de ce type, l'utilisateur devrait avoir la possibilité 
	/// d'effectuer une action pour corriger l'exception. Par exemple, si l'exception 
	/// est une FileNotFoundException, permetter à l'utilisateur de parcourir un système 
	/// de fichier pour retrouver le fichier ...
	/// </remarks>
	/// 
	[Serializable]
	public class ExpectedThreadException : ExpectedProSCANException
	{
		/// <summary>Constructeur qui reçoit un message (string) en paramètre</summary>
		public ExpectedThreadException(string message) : base(message) { }
	}
    /// <summary>La classe d'exceptions ExpectedParamException</summary>
    /// <remarks>
    /// Ces exceptions doivent être bien identifiées car elle sont généralement 
    /// associés à des erreurs utilisateur (ex : inscriptions des données erronées, ...). 
    /// Pour chaque exception de ce type, l'utilisateur devrait avoir la possibilité 
    /// d'effectuer une action pour corriger l'exception. Par exemple, si l'exception 
    /// est une FileNotFoundException, permetter à l'utilisateur de parcourir un système 
    /// de fichier pour retrouver le fichier ...
    /// </remarks>
    /// 
    [Serializable]
    public class ExpectedParamException : ExpectedProSCANException
    {
        /// <summary>Constructeur qui reçoit un message (string) en paramètre</summary>
        public ExpectedParamException(string message) : base(message) { }
    }

    /// <summary>La classe d'exceptions ExpectedLicenceException</summary>
    /// <remarks>
    /// Ces exceptions doivent être bien identifiées car elle sont généralement 
    /// associés à des erreurs utilisateur (ex : inscriptions des données erronées, ...). 
    /// Pour chaque exception de ce type, l'utilisateur devrait avoir la possibilité 
    /// d'effectuer une action pour corriger l'exception. Par exemple, si l'exception 
    /// est une FileNotFoundException, permetter à l'utilisateur de parcourir un système 
    /// de fichier pour retrouver le fichier ...
    /// </remarks>
    /// 
    [Serializable]
    public class ExpectedLicenceException : ExpectedProSCANException
    {
        /// <summary>Constructeur qui reçoit un message (string) en paramètre</summary>
        public ExpectedLicenceException(string message) : base(message) { }
    }

    /// <summary>La classe d'exceptions ExpectedProscanOcrEngineException</summary>
    /// <remarks>
    /// Ces exceptions doivent être bien identifiées car elle sont généralement 
    /// associés à des erreurs utilisateur (ex : inscriptions des données erronées, ...). 
    /// Pour chaque exception de ce type, l'utilisateur devrait avoir la possibilité 
    /// d'effectuer une action pour corriger l'exception. Par exemple, si l'exception 
    /// est une FileNotFoundException, permetter à l'utilisateur de parcourir un système 
    /// de fichier pour retrouver le fichier ...
    /// </remarks>
    /// 
    [Serializable]
    public class ExpectedProscanOcrEngineException : ExpectedProSCANException
    {
        /// <summary>Constructeur qui reçoit un message (string) en paramètre</summary>
        public ExpectedProscanOcrEngineException(string message) : base(message) { }
    }
}
