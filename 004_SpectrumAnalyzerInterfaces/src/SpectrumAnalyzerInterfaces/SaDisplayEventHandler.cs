namespace SpectrumAnalyzerInterfaces {
	#region SaDisplayEventHandler
	//暫定
	public delegate void SaDisplayEventHandler(object sender,SaDisplayEventArgs e);
	#endregion
}
