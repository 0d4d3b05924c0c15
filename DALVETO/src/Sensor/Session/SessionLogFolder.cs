using System;
using System.Collections.Generic;
using System.Text;
using System.IO;
using System.Xml;
using System.Threading;
using System.Text.RegularExpressions;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace DALVETO.Sensor.Session {

	/// <summary class="SessionLogFolder">
	/// A SessionLogFolder can be created to start logging records to disk.  Only one
	/// log folder should be created per logger-session.  The log folder should be
	/// closed (Close()) after the session has ended.
	/// </summary>
	public class SessionLogFolder {

		private SessionLogger		_logger;
		private XmlTextWriter		_xmlLogWriter;
		private StreamWriter		_csvLogWriter;
		private SessionLogFormat	_logFormat;
		private Thread				_pdfThread;
		private string				_path;
		private string				_logFilePath;

		/// <summary class="SessionLogFolder">
		/// Initialize a new instance of the SessionLogFolder class.
		/// </summary>
		/// <param name="path">The path where the session log folder should be created.</param>
		/// <param name="logFormat">The format of the file(s) to be created in the log folder.</param>
		public SessionLogFolder( string path, SessionLogFormat logFormat, SessionLogger logger ) {

			_path = path;
			_logFormat = logFormat;
			_logger = logger;
		}

		/// <summary class="SessionLogFolder">
		/// Gets the session logger that the log folder is associated with.
		/// </summary>
		public SessionLogger Logger {
			get { return _logger; }
		}

		/// <summary class="SessionLogFolder">
		/// Gets the path where the log folder was created.
		/// </summary>
		public string Path {
			get { return _path; }
		}

		/// <summary class="SessionLogFolder">
		/// Gets the format of the log folder.
		/// </summary>
		public SessionLogFormat LogFormat {
			get { return _logFormat; }
		}

		/// <summary class="SessionLogFolder">
		/// Gets a boolean value representing whether or not the log folder is open.
		/// </summary>
		public bool IsOpen {
			get { return _csvLogWriter != null || _xmlLogWriter != null; }
		}

		/// <summary class="SessionLogFolder">
		/// Gets a boolean value representing whether or not the log folder is busy.
		/// </summary>
		public bool IsBusy {
			get { lock( this ) { return _pdfThread != null && _pdfThread.IsAlive; } }
		}

		/// <summary class="SessionLogFolder">
		/// Write an XML format record to the log folder.
		/// </summary>
		/// <param name="record">A sensor record to log.</param>
		public void WriteXMLRecord( SensorRecord record, SessionConfiguration config ) {

			// The first call creates the file and writes the SessionLog root with sensor
			// attributes. Later calls only append SessionRecord elements. The root stays open
			// until Close.
			try {

				if ( _xmlLogWriter == null ) {

					string fileName = this.GetLogFilename( config );
					_logFilePath = _path + "\\" + fileName;
					_xmlLogWriter = new XmlTextWriter( _logFilePath, Encoding.Unicode );
					_xmlLogWriter.Formatting = Formatting.Indented;
					_xmlLogWriter.WriteStartDocument();
					_xmlLogWriter.WriteStartElement( "SessionLog" );

					_xmlLogWriter.WriteAttributeString( "sensorType", _logger.Sensor.SensorType );
					_xmlLogWriter.WriteAttributeString( "model", _logger.Sensor.Model );
					_xmlLogWriter.WriteAttributeString( "serialNumber", _logger.Sensor.SerialNumber );
					_xmlLogWriter.WriteAttributeString( "created", DateUtils.LogFormatDateTime( DateTime.Now ) );
				}

				_xmlLogWriter.WriteStartElement( "SessionRecord" );

				// Config element

				System.Xml.XmlDocument doc = new System.Xml.XmlDocument();
				// The config is serialized to a string and parsed again, so that just its root
				// element can be copied in, without a second XML declaration.
				doc.LoadXml( SerializeObject( config ) );
				System.Xml.XPath.XPathNavigator nav = doc.CreateNavigator();
				nav.MoveToChild( "SessionConfiguration", "" );
				_xmlLogWriter.WriteNode( nav, false );

				// Record element

				doc = new System.Xml.XmlDocument();
				doc.LoadXml( SerializeObject( record ) );
				nav = doc.CreateNavigator();
				nav.MoveToChild( "RecordData", "" );
				_xmlLogWriter.WriteNode( nav, false );

				_xmlLogWriter.WriteEndElement();

				// Flushing after each record keeps the file current on disk if the program stops,
				// though the root element is not closed until Close.
				_xmlLogWriter.Flush();

			} catch( Exception pE ) {
				DALVETO.Sensor.Logger.LogErr( pE );
			}
		}

		/// <summary class="SessionLogFolder">
		/// Write a CSV format record to the log folder.
		/// </summary>
		/// <param name="record">A sensor record to log.</param>
		public void WriteCSVRecord( SensorRecord record, SessionConfiguration config ) {

			try {

				// Header lines (logger, config, column names) are written only once, when the file
				// is first created.
				if ( _csvLogWriter == null ) {

					string fileName = this.GetLogFilename( config );
					_logFilePath = _path + "\\" + fileName;
					_csvLogWriter = new StreamWriter( _logFilePath, false, Encoding.Unicode );

					_csvLogWriter.WriteLine( _logger.ToCSV() );
					_csvLogWriter.WriteLine( config.ToCSV() );
					_csvLogWriter.WriteLine( record.GetCSVHeaderString() );
				}

				_csvLogWriter.WriteLine( record.ToCSV() );
				// Flushing after each record puts it on disk at once.
				_csvLogWriter.Flush();

			} catch( Exception pE ) {
				DALVETO.Sensor.Logger.LogErr( pE );
			}
		}

		/// <summary class="SessionLogFolder">
		/// Write a single record to a unique file in the session log folder.
		/// </summary>
		/// <param name="record">A sensor record to log.</param>
		/// <param name="fileName">The file name of the log file to create.</param>
		public void WriteSingleXMLRecord( SensorRecord record, SessionConfiguration config, string fileName ) {

			try {

				// A null or empty name falls back to the generated model_serial_timestamp name.
				// The extension is added when it is missing, in any letter case.
				if ( String.IsNullOrEmpty( fileName ) ) {
					fileName = this.GetLogFilename( config );
				}
				if ( !fileName.ToLower().EndsWith( ".xml" ) ) {
					fileName += ".xml";
				}

				XmlTextWriter xmlLogWriter = new XmlTextWriter( _path + "\\" + fileName, Encoding.Unicode );
				xmlLogWriter.Formatting = Formatting.Indented;
				xmlLogWriter.WriteStartDocument();

				xmlLogWriter.WriteStartElement( "SessionRecord" );

				xmlLogWriter.WriteAttributeString( "sensorType", _logger.Sensor.SensorType );
				xmlLogWriter.WriteAttributeString( "model", _logger.Sensor.Model );
				xmlLogWriter.WriteAttributeString( "serialNumber", _logger.Sensor.SerialNumber );
				xmlLogWriter.WriteAttributeString( "created", DateUtils.LogFormatDateTime( DateTime.Now ) );

				// Config element

				System.Xml.XmlDocument doc = new System.Xml.XmlDocument();
				doc.LoadXml( SerializeObject( config ) );
				System.Xml.XPath.XPathNavigator nav = doc.CreateNavigator();
				nav.MoveToChild( "SessionConfiguration", "" );
				xmlLogWriter.WriteNode( nav, false );

				// Record element

				doc = new System.Xml.XmlDocument();
				doc.LoadXml( SerializeObject( record ) );
				nav = doc.CreateNavigator();
				nav.MoveToChild( "RecordData", "" );
				xmlLogWriter.WriteNode( nav, false );

				xmlLogWriter.WriteEndElement();

				xmlLogWriter.Flush();
				xmlLogWriter.Close();

			} catch( Exception pE ) {
				DALVETO.Sensor.Logger.LogErr( pE );
			}
		}

		/// <summary class="SessionLogFolder">
		/// Write a single record to a unique file in the session log folder.
		/// </summary>
		/// <param name="record">A sensor record to log.</param>
		/// <param name="fileName">The file name of the log file to create.</param>
		public void WriteSingleCSVRecord( SensorRecord record, SessionConfiguration config, string fileName ) {

			try {

				if ( String.IsNullOrEmpty( fileName ) ) {
					fileName = this.GetLogFilename( config );
				}
				if ( !fileName.ToLower().EndsWith( ".csv" ) ) {
					fileName += ".csv";
				}

				StreamWriter csvLogWriter = new StreamWriter( _path + "\\" + fileName, false, Encoding.Unicode );

				csvLogWriter.WriteLine( _logger.ToCSV() );
				csvLogWriter.WriteLine( config.ToCSV() );
				csvLogWriter.WriteLine( record.GetCSVHeaderString() );
				csvLogWriter.WriteLine( record.ToCSV() );

				csvLogWriter.WriteLine( String.Format( "\r\n\r\n\"{0}\",\"{1}\"", ResourceManager.GetString( "EndOfQuickSave.Text" ), DateUtils.LogFormatDateTime( DateTime.Now ) ) );

				csvLogWriter.Close();

				// For PDF format, the quick-save CSV is written and closed first, then converted
				// on a background thread. IsBusy reports that thread.
				if ( _logFormat == SessionLogFormat.PDF ) {
					_pdfThread = new Thread( new ParameterizedThreadStart( GeneratePDFFromCSV ) );
					_pdfThread.Name = "PDF Log Generator Thread";
					_pdfThread.Start( _path + "\\" + fileName );
				}

			} catch( Exception pE ) {
				DALVETO.Sensor.Logger.LogErr( pE );
			}
		}

		/// <summary class="SessionLogFolder">
		/// Close the session log folder.
		/// </summary>
		public void Close() {

			try {

				if ( _xmlLogWriter != null ) {
					// Closes the root SessionLog element, which WriteXMLRecord opened on the first
					// record and left open so that more records could be added.
					_xmlLogWriter.WriteEndElement();
					_xmlLogWriter.Flush();
					_xmlLogWriter.Close();
					_xmlLogWriter = null;
				}

				if ( _csvLogWriter != null ) {
					// LastLoggedRecord is read here without a check, so a null there throws. The
					// error is then logged and the writer is left open.
					_csvLogWriter.WriteLine( String.Format( "\r\n\r\n\"{0}\",\"{1}\",\"{2}\",\"{3}\"",
						ResourceManager.GetString( "EndOfLogSession.Text" ),
						DateUtils.LogFormatDateTime( DateTime.Now ),
						ResourceManager.GetString( "LastRecordTimestamp.Text" ),
						this.Logger.LastLoggedRecord.Timestamp ) );
					_csvLogWriter.Flush();
					_csvLogWriter.Close();
					_csvLogWriter = null;

					// PDF logs are kept as CSV while the session runs. The PDF is built from the
					// closed file only after the end-of-session line has been written.
					if ( _logFormat == SessionLogFormat.PDF ) {
						_pdfThread = new Thread( new ParameterizedThreadStart( GeneratePDFFromCSV ) );
						_pdfThread.Name = "PDF Log Generator Thread";
						_pdfThread.Start( _logFilePath );
					}
				}

			} catch( Exception pE ) {
				DALVETO.Sensor.Logger.LogErr( pE, this );
			}
		}

		private string GetLogFilename( SessionConfiguration config ) {

			// PDF sessions log to CSV first, so their file name ends in .csv. Two sessions started
			// within the same second get the same name, and the second overwrites the first.
			string extension = this.LogFormat.ToString().ToLower();
			if ( _logFormat == SessionLogFormat.PDF ) {
				extension = "csv";
			}

			// Format is:
			// 5000A_122913_20131126_093645.csv

			return String.Format( "{0}_{1}_{2}.{3}",
				this.Logger.Sensor.Model,
				this.Logger.Sensor.SerialNumber,
				DateTime.Now.ToString( "yyyyMMdd_HHmmss" ),
				extension );
		}

		/// <summary>
		/// Runs on its own thread, so every failure is caught and logged here, since nothing waits
		/// on this call to hear of it. A CSV line holding one value becomes a bold paragraph. A
		/// line holding more values opens a table or adds a row to it, and a blank line ends the
		/// current table.
		/// </summary>
		private void GeneratePDFFromCSV( object fileName ) {

			string filePath = fileName.ToString();

			try {

				string outputPath = System.IO.Path.GetDirectoryName( filePath ) + "\\" + System.IO.Path.GetFileNameWithoutExtension( filePath ) + ".pdf";

				BaseFont baseFont = BaseFont.CreateFont( "Helvetica", BaseFont.CP1252, true );
				iTextSharp.text.Font font = new iTextSharp.text.Font( baseFont, 7 );
				iTextSharp.text.Font boldFont = new iTextSharp.text.Font( baseFont, 8, iTextSharp.text.Font.BOLD );
				Document document = new Document( PageSize.Letter.Rotate() );
				document.SetMargins( 36, 36, 36, 36 );
				PdfWriter.GetInstance( document, new FileStream( outputPath, FileMode.Create ) );
				document.Open();

				document.AddTitle( System.IO.Path.GetFileNameWithoutExtension( filePath ) );
				document.AddAuthor( "Example Instruments Co." );
				document.Add( new Paragraph( filePath, font ) );

				document.Add( new Paragraph( Environment.NewLine ) );

				StreamReader reader = new StreamReader( filePath, Encoding.Unicode );

				Regex rex = new Regex(
					@"
            # Parse CVS line. Capture next value in named group: 'val'
            \s*                      # Ignore leading whitespace.
            (?:                      # Group of value alternatives.
              ""                     # Either a double quoted string,
              (?<val>                # Capture contents between quotes.
                [^""]*(""""[^""]*)*  # Zero or more non-quotes, allowing 
              )                      # doubled "" quotes within string.
              ""\s*                  # Ignore whitespace following quote.
            |  (?<val>[^,]*)         # Or... zero or more non-commas.
            )                        # End value alternatives group.
            (?:,|$)                  # Match end is comma or EOS",
					RegexOptions.Multiline | RegexOptions.IgnorePatternWhitespace );

				PdfPTable table = null;

				while ( !reader.EndOfStream ) {

					string line = reader.ReadLine();

					// A blank line closes the current table, so the next multi-value line starts a
					// new table with its own header row. Processing goes on, and a blank line
					// yields no data.
					if ( line.Trim().Length == 0 ) {
						if ( table != null ) {
							document.Add( table );
						}
						table = null;
						document.Add( new Paragraph( Environment.NewLine ) );
					}

					List<string> data = new List<string>();

					try {
						for ( Match m = rex.Match( line ); m.Success; m = m.NextMatch() ) {
							data.Add( m.Groups["val"].Value );
						}
					} catch( Exception pE ) {
						DALVETO.Sensor.Logger.LogErr( pE );
					} finally {
						// A trailing comma, or the empty match the regex makes at end of line,
						// leaves one empty value at the end. Dropping it keeps the column count
						// equal to the number of CSV fields, so "a,b," gives 2 columns, not 3.
						if ( data.Count > 0 && String.IsNullOrEmpty( data[data.Count - 1] ) ) {
							data.RemoveAt( data.Count - 1 );
						}
					}

					if ( data.Count == 1 ) {
						document.Add( new Paragraph( data[0], boldFont ) );
					} else if ( data.Count > 1 ) {

						if ( table == null ) {

							int headerCount = 0;

							foreach ( string header in data ) {
								// Columns whose header ends in "AD" are left out of the count.
								// Cells are still filled from the first headerCount values, so the
								// skipped headers only lower the total count, even when they are
								// not the last ones.
								if ( !header.EndsWith( "AD" ) ) {
									headerCount++;
								}
							}

							table = new PdfPTable( headerCount );
							table.HorizontalAlignment = Element.ALIGN_LEFT;
							// Wide tables with more than 10 columns take the full page width and
							// repeat their header row on each page. Narrower tables use half the
							// width.
							table.WidthPercentage = headerCount > 10 ? 100 : 50;
							table.HeaderRows = headerCount > 10 ? 1 : 0;

							PdfPCell[] headerCells = new PdfPCell[headerCount];

							for ( int i = 0; i < headerCells.Length; i++ ) {
								string header = data[i];
								headerCells[i] = new PdfPCell( new Phrase( header, font ) );
								headerCells[i].Border = 0;
							}

							table.Rows.Add( new PdfPRow( headerCells ) );

						} else {

							// Every data row gets as many cells as the header row has. A line with
							// fewer values than that throws, the whole report stops, and the error
							// is logged below.
							PdfPCell[] dataCells = new PdfPCell[table.Rows[0].GetCells().Length];

							for ( int i = 0; i < dataCells.Length; i++ ) {
								string value = data[i];
								dataCells[i] = new PdfPCell( new Phrase( value, font ) );
								dataCells[i].Border = 0;
							}

							table.Rows.Add( new PdfPRow( dataCells ) );
						}
					}

				}

				if ( table != null ) {
					document.Add( table );
				}

				reader.Close();
				document.Close();

			} catch( Exception pE ) {
				DALVETO.Sensor.Logger.LogErr( pE );
			}
		}

		/// <summary>
		/// Returns the object as XML with empty namespace declarations, or null on failure. A null
		/// here makes the following LoadXml throw, and that error is caught by the caller.
		/// </summary>
		private static string SerializeObject( object pObject ) {
			try {
				MemoryStream memoryStream = new MemoryStream();
				System.Xml.Serialization.XmlSerializer xs = new System.Xml.Serialization.XmlSerializer( pObject.GetType() );
				XmlTextWriter xmlTextWriter = new XmlTextWriter( memoryStream, Encoding.Unicode );
				System.Xml.Serialization.XmlSerializerNamespaces ns = new System.Xml.Serialization.XmlSerializerNamespaces();
				ns.Add( "", "" );
				xs.Serialize( xmlTextWriter, pObject, ns );
				memoryStream = (MemoryStream) xmlTextWriter.BaseStream;
				return UnicodeByteArrayToString( memoryStream.ToArray() );
			} catch( Exception pE ) {
				System.Console.WriteLine( pE );
			}
			return null;
		}

		private static string UnicodeByteArrayToString( byte[] characters ) {
			string constructedString = Encoding.Unicode.GetString( characters );
			// Trim removes the byte order mark and whitespace left around the serialized XML
			// before it is parsed.
			return ( constructedString.Trim().TrimStart( '\uFEFF' ) );
		}
	}
}
