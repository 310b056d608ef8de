Namespace tortefen.settings
''' <summary>
''' Holds the licence agreement, in German, that is shown to the user. Each list entry becomes one
''' output line. The wording is contract text, so editing it changes what the user agrees to, not
''' only what is displayed.
''' </summary>
Public Class classLicenceText

    ''' <summary>
    ''' Builds the agreement line by line, and the order of the Add calls is the display order. An
    ''' empty string gives a blank line, which is used as spacing before each heading. The product
    ''' name is read from classBaseData.ProgName on every call, so the text always carries the
    ''' current name.
    ''' </summary>
    Private Shared Function getLines() As List(Of String)
        ' A new list is created on each call and handed to the caller, so no state is shared
        ' between calls, and a caller that edits the returned list changes only that one result,
        ' never the text that later calls produce.
        Dim aLines As New List(Of String)


        ' Because this entry comes before the title, this sentence is the very first line of the
        ' output. Its wording matches the definition entry under 1.2, and the two are separate
        ' literals, so rewording one leaves the other unchanged.
        aLines.Add("""Änderung"" oder ""ändern"" bedeutet jedes Einwirken auf das Programm, welches im Zeitpunkt der Programmierung nicht vorgesehen war.")
        aLines.Add("")

        ' With the empty entry just above, this gives two blank lines between the opening sentence
        ' and the title, since each empty string yields one blank line of its own.
        aLines.Add("")
        ' Title line. The numbered sections 1 to 7 follow in order after it.
        aLines.Add("Lizenzvereinbarung für die Nutzung von " & classBaseData.ProgName & ".")
        aLines.Add("")
        ' Main section headings are their own entries, and their numbers are typed into the
        ' literals. Nothing counts or checks them, so inserting a section means renumbering by
        ' hand every later heading and sub-section literal up to 7.6.
        aLines.Add("1. Präambel")
        ' The spaces around the inserted product name come only from the surrounding literals. A
        ' literal that starts or ends without a space makes the next word run straight into the
        ' name.
        aLines.Add("Idee, optische Gestaltung und Programmierung von " & classBaseData.ProgName & " unterliegen dem Schutz geistiger Eigentumsrechte, die vollständig bei der daldatro GmbH, Berlin liegen.")

        aLines.Add("")
        ' Here the sub-section number stands alone on a line, with its text in the following
        ' entry. From 2.1 on, the number and the title share one literal, so the layout of each
        ' heading depends only on how its literal is written.
        aLines.Add("1.1")
        aLines.Add("Die vorliegende Lizenzvereinbarung soll das Verhältnis der daldatro GmbH als Lizenzgeberin gegenüber dem Lizenznehmer in Bezug auf " & classBaseData.ProgName & " regeln.")
        ' The concatenation puts the name first with no literal before it, so this line begins
        ' with whatever classBaseData.ProgName holds when the line is built.
        aLines.Add(classBaseData.ProgName & " soll den Zugriff des Lizenznehmers auf kostenlose oder kostenpflichtige Dienstleistungen oder Produkte der Lizenzgeberin und/oder auf kostenlose oder kostenpflichtige Dienstleistungen oder Produkte Dritter, die von der Lizenzgeberin angeboten werden, erleichtern.")

        aLines.Add("")
        aLines.Add("1.2")
        aLines.Add("Definitionen")

        aLines.Add("")
        ' Each definition below is one literal that starts with a hyphen and a space, which is the
        ' only bullet marking in the text. The empty entry before each one keeps the definitions
        ' one blank line apart.
        aLines.Add("In der vorliegenden Lizenz werden die nachfolgend aufgeführten Begriffe wie folgt definiert:")

        aLines.Add("")
        aLines.Add("- Der Begriff ""Lizenz"" bezieht sich auf jede rechtlich zulässige Form der Erlaubnis zur Nutzung von geistigem Eigentum.")

        aLines.Add("")
        aLines.Add("- Der Begriff ""Programm"" bezieht sich im folgenden auf jedes urheberrechtlich schützbare Werk.")

        aLines.Add("")
        ' This definition governs the word Änderung as it is used in the clauses on use, on
        ' changes, on termination and on liability (2.2, 4, 5.2, 5.3 and 6.4), so narrowing or
        ' widening it changes all of those clauses together.
        aLines.Add("- ""Änderung"" oder ""ändern"" bedeutet jedes Einwirken auf das Programm, welches im Zeitpunkt der Programmierung nicht vorgesehen war.")

        aLines.Add("")
        aLines.Add("- ""Weitergabe"" im Sinne der folgenden Lizenzvereinbarung bedeutet jedes Zugänglichmachen des geschützten Programms gegenüber Dritten.")

        aLines.Add("")
        ' Every later mention of Dritter relies on this definition, which leaves out only the
        ' licensee and the licensor, so a widened party list here shrinks the group of third
        ' parties everywhere.
        aLines.Add("- ""Dritter"" in diesem Sinne ist jede natürliche oder juristische Person außer dem Lizenznehmer und der daldatro GmbH als Lizenzgeberin.")

        aLines.Add("")
        ' Because Erlaubnis is defined as written, the later clauses that make changing or passing
        ' on the program depend on an Erlaubnis require a written permission.
        aLines.Add("- ""Erlaubnis"" ist eine schriftliche Gestattung der Lizenzgeberin an den Lizenznehmer oder an Dritte bezüglich jedweder Sachmaterie, über welche der Lizenzgeberin Verfügungsbefugnis obliegt.")

        aLines.Add("")
        aLines.Add("2. Lizenzumfang")

        aLines.Add("")
        ' From this heading on, a sub-section number and its title share one literal, unlike 1.1
        ' and 1.2 above.
        aLines.Add("2.1 Lizenznehmer")
        aLines.Add("Die Lizenz wird ausschließlich dem Lizenznehmer für dessen persönliche Nutzung erteilt.")

        ' Limits licensees to lawyers and to natural persons aged 18 or over unless agreed
        ' otherwise in writing. Dropping this sentence widens who may hold the licence.
        aLines.Add(classBaseData.ProgName & " wendet sich vorbehaltlich anderslautender schriftlicher Vereinbarung ausschließlich an Rechtsanwälte und Rechtsanwältinnen zu deren gewerblicher Nutzung. Lizenznehmer kann nur eine natürliche Person sein, die das 18. Lebensjahr vollendet haben muss.")

        ' From here on, many sentences are split over two or more Add calls. Each call still
        ' becomes its own line, so these breaks are fixed in the text and are never reflowed. When
        ' rewording, either keep the breaks or merge the parts into one entry.
        aLines.Add("Eine Weitergabe von Nutzungsdaten durch den Lizenznehmer an Dritte ist nicht")
        ' This entry holds only the last word of the previous sentence, so the output shows a
        ' short line with just that word, whatever the width of the display.
        aLines.Add("gestattet.")

        aLines.Add("Der Lizenznehmer hat in geeigneter Weise dafür Sorge zu tragen, dass Dritte nicht an")
        aLines.Add("seine Nutzungsdaten gelangen können.")

        aLines.Add("")
        aLines.Add("2.2 Bestimmungsgemäße Nutzung")
        ' The right of use is stated here without the rights to change or to pass on the program.
        ' Both depend on the Erlaubnis defined under 1.2, which ties this clause to 4.2 and 5.2.
        aLines.Add("Die vorliegende Lizenz gestattet dem Lizenznehmer die bestimmungsgemäße Nutzung des Programms " & classBaseData.ProgName & ". Das Recht zur Nutzung umfasst nicht das Recht, Änderungen des Programms vorzunehmen oder die Weitergabe des Programms ohne eine entsprechende Erlaubnis der Lizenzgeberin.")
        aLines.Add(classBaseData.ProgName & " darf nur von entsprechend autorisierten Seiten der Lizenzgeberin herunter geladen oder über von der Lizenzgeberin zur Verfügung gestellten Medien installiert werden.")
        aLines.Add("Etwaige erforderliche Lizenzen für die Programme Dritter, welche zum Betrieb des Programms " & classBaseData.ProgName & " erforderlich sein können, sind nicht von der vorliegenden Lizenz erfasst.")
        aLines.Add("Nicht umfasst sind auch Lizenzen für Hilfs- oder Verarbeitungsprogramme Dritter, welche auf " & classBaseData.ProgName & " aufbauen können oder könnten.")

        aLines.Add("")
        aLines.Add("2.3 Beschränkung der Lizenz")
        ' This clause lets the licensor widen or narrow the licence scope with or without notice,
        ' the same power that 7.1 gives for replacing the terms as a whole.
        aLines.Add("Die Lizenzgeberin behält sich das Recht vor, zusätzliche Lizenzrechte mit oder ohne Ankündigung einzuräumen oder bestehende Lizenzrechte mit oder ohne Ankündigung zu beschränken, den Lizenzumfang mit oder ohne Ankündigung zu erweitern oder den Lizenzumfang mit oder ohne Ankündigung zu beschränken.")
        aLines.Add("Sofern " & classBaseData.ProgName & " und/oder verbundene Programme aufgrund gesetzlicher, richterlicher oder ordnungsbehördlicher Bestimmungen oder Anordnungen eingeschränkt oder betroffen werden, behält sich der Lizenzgeber angekündigte und unangekündigte sofortige Maßnahmen bis hin zur zeitweisen oder vollständigen Abschaltung von " & classBaseData.ProgName & "und/oder verbundener Programme vor.")

        aLines.Add("")
        aLines.Add("3. Lizenzentgelte")
        ' Section 3 has no sub-section headings, so its lines run directly under the heading. This
        ' entry begins with the product name and continues over the next two entries.
        aLines.Add(classBaseData.ProgName & " wird bis auf weiteres kostenlos zur Verfügung gestellt, die Lizenzgeberin")
        aLines.Add("behält sich jedoch vor, gegebenenfalls künftig Entgelte für das Herunterladen und/oder")
        aLines.Add("die Nutzung von " & classBaseData.ProgName & " im Ganzen oder in Teilen einzuführen.")
        aLines.Add("Andere Programme, Dienstleistungen oder Produkte der Lizenzgeberin oder Programme,")
        aLines.Add("Dienstleistungen oder Produkte Dritter, die von der Lizenzgeberin oder von Dritten")
        aLines.Add("angeboten werden, sind nicht von der hiesigen Regelung betroffen.")
        aLines.Add("Ein Verkauf von " & classBaseData.ProgName & " durch Dritte oder ein Abschöpfen von vermögenswerten")
        aLines.Add("Vorteilen aus der Nutzung oder der Zurverfügungstellung von " & classBaseData.ProgName & " ist nicht")
        aLines.Add("statthaft.")

        aLines.Add("")
        ' The heading of section 4 is built from ProgName, so unlike the other main headings its
        ' text is not fixed in the literal and follows the current name.
        aLines.Add("4. Änderungen an " & classBaseData.ProgName)

        aLines.Add("")
        aLines.Add("4.1 Änderungen durch den Lizenzgeber")
        aLines.Add("Der Lizenzgeber ist berechtigt, jederzeit Verbesserungen sowie technische und")
        aLines.Add("inhaltliche Änderungen an " & classBaseData.ProgName & " oder an anderen Programmen, auf welche über")
        aLines.Add(classBaseData.ProgName & " zugegriffen werden kann, vorzunehmen.")
        aLines.Add("Der Lizenzgeber wird sich bemühen, dass Änderungen nicht zu Qualitätseinbußen führen,")
        aLines.Add("er kann aber nicht hierfür garantieren.")

        aLines.Add("")
        aLines.Add("4.2 Änderungen durch den Lizenznehmer")
        ' The ban on changes by the licensee is stated here with one exception, a written
        ' permission that sets out the allowed changes and their effects. The sentence continues
        ' over the next two entries.
        aLines.Add("Der Lizenznehmer darf keinerlei Änderungen an " & classBaseData.ProgName & " vornehmen, es sei denn, dass")
        aLines.Add("ihm die Lizenzgeberin eine schriftliche Erlaubnis erteilt hat, die den Rahmen der")
        aLines.Add("gestatteten Änderungen und deren mögliche Auswirkungen beinhaltet.")
        aLines.Add("Soweit eine Änderung des Programms durch den Lizenznehmer ein Vorgehen Dritter gegen")
        aLines.Add("die Lizenzgeberin auslöst, haftet der Lizenznehmer gegenüber den Dritten direkt und")
        aLines.Add("hat die Lizenzgeberin von jedweden Ansprüchen, einschließlich aber nicht nur der")
        aLines.Add("hieraus resultierenden gerichtlichen und außergerichtlichen Rechtsverteidigungs- und")
        aLines.Add("Rechtsverfolgungskosten frei zu stellen.")
        ' This sentence fits in one entry and so appears as one long line among wrapped ones,
        ' because only literals split over several Add calls are broken into separate lines.
        aLines.Add("Eine Änderung von " & classBaseData.ProgName & " führt nicht zu eigenen Urheberrechten des Lizenznehmers.")
        aLines.Add("Im Falle jedweder Änderungen verzichtet der Lizenznehmer zugunsten der Lizenzgeberin")
        aLines.Add("auf jedwede Rechte und tritt das Urheberrecht an einem etwaigen neuen Werk")
        aLines.Add("entschädigungslos an die Lizenzgeberin ab.")

        aLines.Add("")
        aLines.Add("5. Beendigung der Lizenzvereinbarung")

        aLines.Add("")
        aLines.Add("5.1 Ordentliche Beendigung")
        ' Either side may end the agreement at any time by notice in text form. 5.2 instead ends
        ' it at once on any change or attempted change, and 5.4 removes every right of use from
        ' the moment of termination.
        aLines.Add("Die bestehende Lizenzvereinbarung kann jederzeit durch beide Seiten durch Mitteilung")
        aLines.Add("in Textform gekündigt werden.")

        aLines.Add("")
        aLines.Add("5.2 Außerordentliche Beendigung")
        aLines.Add("An den lizenzierten Programmen dürfen keinerlei Änderungen durch den Lizenznehmer")
        aLines.Add("vorgenommen werden; jede Änderung sowie jeder Versuch einer Änderung führen zur")
        aLines.Add("sofortigen Beendigung der Lizenzvereinbarung.")

        aLines.Add("")
        aLines.Add("5.3 Widerruf")
        aLines.Add("Sofern der Lizenznehmer Änderungen an dem Programm vornimmt oder vorgenommen hat oder")
        aLines.Add("kein Recht zur Nutzung hatte, kann die Lizenzgeberin die Lizenz und/oder")
        ' Ex tunc makes a revocation reach back to the start of the licence, while ex nunc makes
        ' it act only from the time of revocation. The licensor may choose either.
        aLines.Add("Nutzungsberechtigung des Lizenznehmers ex tunc oder ex nunc widerrufen.")

        aLines.Add("")
        aLines.Add("5.4 Wirkung der Beendigung")
        aLines.Add("Mit der Kündigung der Lizenzvereinbarung entfällt mit sofortiger Wirkung jedes Recht")
        aLines.Add("zur Nutzung.")
        aLines.Add("Etwaige Schadenersatzansprüche des Lizenzgebers gegen den Lizenznehmer sowie")
        aLines.Add("Schadensersatzansprüche des Lizenznehmers gegenüber dem Lizenzgeber sind binnen drei")
        ' Three-month deadline for damage claims, counted from the end of the right of use. It
        ' applies to both parties.
        aLines.Add("Monaten ab Beendigung der Nutzungsberechtigung geltend zu machen.")
        ' Claims not raised within the three months stated in the previous entry lapse, unless the
        ' parties agree a longer period in writing.
        aLines.Add("Ansprüche, die nicht binnen dieser Frist geltend gemacht werden, verjähren, sofern die")
        aLines.Add("Parteien nicht schriftlich eine Verlängerung der Verjährungsfrist vereinbaren.")

        aLines.Add("")
        aLines.Add("6. Haftung")

        aLines.Add("")
        aLines.Add("6.1 Mitteilungspflicht und Schadensumfang")
        aLines.Add("Etwaige Schäden, Fehlfunktionen oder Beeinträchtigungen des Programms oder")
        aLines.Add("Wechselwirkungen mit anderen Programmen und daraus resultierende Schäden,")
        ' The duty set here, to report damage at once, is what 6.2 ties its exclusion to: any
        ' delayed report, culpable or not, bars every claim for damages.
        aLines.Add("Fehlfunktionen oder Beeinträchtigungen sind der Lizenzgeberin sofort mitzuteilen.")
        aLines.Add("Schäden umfassen insbesondere, aber nicht nur mittelbaren und unmittelbaren")
        aLines.Add("Nutzungsausfall, mittelbare und unmittelbare Datenverluste, mittelbare und")
        aLines.Add("unmittelbare Veränderungen von Daten, Verluste und/oder Beeinträchtigung von Soft-")
        aLines.Add("und/oder Hardware, darauf beruhender Service- und/oder Technik- und/oder")
        aLines.Add("Programmiereinsatz und/oder verbundene Dienstleistungen und/oder zu ersetzende")
        aLines.Add("Materialien und/oder Programme.")

        aLines.Add("")
        aLines.Add("6.2 Haftungsausschluss")
        aLines.Add("Im Falle einer schuldhaft oder schuldlos verzögerten Mitteilung ist jede")
        aLines.Add("Geltendmachung von Schadensersatzansprüchen ausgeschlossen.")
        ' Responsibility for the internet connection and for installing related programs and
        ' databases rests with the licensee, apart from the general exclusion that follows.
        aLines.Add("Der Lizenznehmer haftet für seine Internetverbindung zu " & classBaseData.ProgName & ", sowie für die")
        aLines.Add("ordnungsgemäße Installation und Ausführung von möglichen korrespondierenden Programmen")
        aLines.Add("und Datenbanken.")
        ' The only exception to the licensor's exclusion of liability is harm caused by intent or
        ' gross negligence of the licensor or its staff, and this sentence carries on over the
        ' next seven entries.
        aLines.Add("Abgesehen von Schäden, die durch vorsätzliches oder grob fahrlässiges Verhalten der")
        aLines.Add("Lizenzgeberin oder ihrer Mitarbeiter entstanden sind, übernimmt die Lizenzgeberin")
        aLines.Add("keinerlei Haftung für " & classBaseData.ProgName & " und/oder andere Programme der Lizenzgeberin und/oder")
        aLines.Add("Programme Dritter und/oder Programme Dritter, die durch die Lizenzgeberin verfügbar")
        aLines.Add("gemacht werden, weder für deren Installation, noch für mögliche Wechselwirkungen")
        aLines.Add("und/oder Beeinträchtigungen durch Installation, Nutzung oder Deinstallation zwischen")
        aLines.Add(classBaseData.ProgName & " und/oder Programmen Dritter und/oder andere Programme der Lizenzgeberin")
        aLines.Add("oder Programme Dritter, die durch die Lizenzgeberin verfügbar gemacht werden.")
        aLines.Add("Die Lizenzgeberin übernimmt keinerlei Haftung für " & classBaseData.ProgName & ", insbesondere, aber nicht")
        aLines.Add("nur für dessen Qualität, Schnelligkeit, Vollständigkeit oder Tauglichkeit zu einem")
        aLines.Add("bestimmten Zweck.")
        ' Stored data are to be secured to the best of the licensor's knowledge, but no liability
        ' is taken for their loss or for third parties obtaining them, which is why the following
        ' sentence puts the backup duty on the licensee.
        aLines.Add("Daten, die bei " & classBaseData.ProgName & " durch den Lizenznehmer oder die Lizenzgeberin hinterlegt")
        aLines.Add("werden, werden nach bestem Wissen und Gewissen durch die Lizenzgeberin gesichert; es")
        aLines.Add("kann aber keine Haftung für deren Verlust und/oder für deren Erlangung durch Dritte")
        aLines.Add("übernommen werden.")
        ' Regular backups and password changes are framed as the licensee's duty to prevent and
        ' limit harm, which bears on the damage claims under 6.1 to 6.3.
        aLines.Add("Der Lizenznehmer ist im Rahmen einer Schadensvorbeugung und/oder einer")
        aLines.Add("Schadensminimierung verpflichtet, seine Daten, Soft- und Hardware regelmäßig und in")
        aLines.Add("angemessenen Intervallen zu sichern und jedwede Kennworte regelmäßig und in")
        aLines.Add("angemessenen Intervallen zu ändern.")

        aLines.Add("")
        aLines.Add("6.3 Haftungsbegrenzung")
        ' The cap covers lost profit, loss of reputation and any material costs, and holds only as
        ' far as the law allows.
        aLines.Add("Die Höhe eines möglichen Schadenersatzes, einschließlich aber nicht nur für")
        aLines.Add("entgangenen Gewinn, Ansehensverluste und jedwede materiellen Aufwendungen, ist – mit")
        aLines.Add("Ausnahme für körperliche Personenschäden und soweit im übrigen gesetzlich zulässig –")
        ' Liability cap of 1.000,- € per licensee and year, with bodily injury excepted. The
        ' amount uses German number format, so 1.000 means one thousand.
        aLines.Add("auf maximal 1.000,- € je Lizenznehmer/Jahr begrenzt.")

        aLines.Add("")
        aLines.Add("6.4 Haftung des Lizenznehmers")
        ' Any change by the licensee or by a third party excludes all liability of the licensor
        ' toward anyone. This links the clause to the change bans in 4.2 and 5.2.
        aLines.Add("Sofern der Lizenznehmer oder ein Dritter " & classBaseData.ProgName & " oder ein anderes Programm der")
        aLines.Add("Lizenzgeberin oder ein von der Lizenzgeberin zugänglich gemachtes Programm Dritter")
        aLines.Add("verändert, ist jede Haftung der Lizenzgeberin gegenüber dem Lizenznehmer und/oder")
        aLines.Add("gegenüber Dritten ausgeschlossen.")
        aLines.Add("Soweit Datenbanken, Soft- und/oder Hardware durch unsachgemäße Benutzung des")
        aLines.Add("Lizenznehmers beeinträchtigt werden, steht der Lizenzgeberin eine im Einzelfall zu")
        ' A separate contractual penalty of up to 1.000,- €. It is its own literal, so changing
        ' the cap in 6.3 leaves this figure unchanged.
        aLines.Add("ermittelnde Vertragsstrafe in Höhe von bis zu 1.000,- € neben den gesetzlichen")
        aLines.Add("Schadenersatzansprüchen zu.")

        aLines.Add("")
        aLines.Add("6.5. Ausnahmen")
        ' Exceptions to the liability rules require a prior, express, written assurance from the
        ' liable party, stating the kind and extent of the deviation.
        aLines.Add("Ausnahmen von den Haftungsbestimmungen und den jeweiligen Pflichten zur Risiko- und")
        aLines.Add("Schadensbegrenzung sind möglich, bedürfen aber der ausdrücklichen vorherigen")
        aLines.Add("schriftlichen Zusicherung des Haftenden mit explizitem Hinweis auf Art und Umfang der")
        aLines.Add("Abänderung der vorliegenden Haftungsbestimmungen.")

        aLines.Add("")
        aLines.Add("7. Verschiedenes")

        aLines.Add("")
        aLines.Add("7.1 Neue Lizenzbedingungen")
        ' The licensor may replace these terms at any time. Because the text is built in code, new
        ' terms reach the user only through edited entries in this method.
        aLines.Add("Die Lizenzgeberin ist jederzeit berechtigt, bestehende Lizenzbedingungen durch neue")
        aLines.Add("Lizenzbedingungen zu ersetzen.")
        aLines.Add("Der Lizenzgeber stimmt schon heute den neuen Lizenzbedingungen zu, soweit es sich")
        aLines.Add("hierbei um wesensgleiche Bestimmungen handelt oder von ihm eine Zustimmung nach Treu")
        aLines.Add("und Glauben erwartet werden durfte.")

        aLines.Add("")
        aLines.Add("7.2 Abschließende Regelung")
        ' The agreement is declared final. Other programs or services reached through the product
        ' fall under separate general terms, which this text only refers to.
        aLines.Add("Die vorliegende Lizenzvereinbarung ist abschließend.")
        aLines.Add("Soweit über " & classBaseData.ProgName & " andere Programme oder Dienstleistungen der Lizenzgeberin")
        aLines.Add("und/oder andere Programme oder Dienstleistungen Dritter, die von der Lizenzgeberin")
        aLines.Add("bereit gehalten werden, genutzt werden, gelten die Allgemeinen Geschäftsbedingung der")
        aLines.Add("daldatro GmbH sowie die entsprechenden produktbezogenen allgemeinen")
        aLines.Add("Geschäftsbedingungen der daldatro GmbH sowie gegebenenfalls der Dritten, die die")
        aLines.Add("entsprechenden Produkte zur Verfügung stellen.")

        aLines.Add("")
        aLines.Add("7.3 Salvatorische Klausel")
        ' If one clause is invalid, the others stay in force, and the invalid clause is to be
        ' replaced by the one closest to the result the parties intended.
        aLines.Add("Sofern eine der Bestimmung der vorliegenden Lizenzvereinbarung unwirksam sein sollte,")
        aLines.Add("führt dies nicht zur Unwirksamkeit der übrigen Klauseln.")
        aLines.Add("Die unwirksame Klausel ist durch eine Klausel zu ersetzen, die dem von den Parteien")
        aLines.Add("gewollten Ergebnis am nächsten kommt.")

        aLines.Add("")
        aLines.Add("7.4 Verlinkte Inhalte")
        aLines.Add("Die Wiedergabe von rechtlichen oder sonstigen Inhalten über " & classBaseData.ProgName & " erfolgt nach")
        aLines.Add("bestem Wissen.")
        aLines.Add("Eine Gewähr für die Richtigkeit jedweder Angaben kann jedoch durch die Lizenzgeberin")
        aLines.Add("nicht übernommen werden.")
        ' Third-party advertising, in particular from lawyers or legal service providers, is
        ' governed by separate general terms referred to in the text, with no warranty and no
        ' liability for linked content.
        aLines.Add("Etwaige werbliche Einbindungen Dritter, insbesondere aber nicht nur von Rechtsanwälten")
        aLines.Add("oder Rechtsdienstleistern im weiteren Sinne, erfolgen auf Grundlage der unter")
        aLines.Add("www.daldatro.de einsehbaren oder auf Verlangen zu übersendenden allgemeinen")
        aLines.Add("Geschäftsbedingungen der daldatro GmbH, insbesondere ohne jede Gewähr und unter")
        aLines.Add("Haftungsausschluss für Inhalte auf verlinkten Seiten.")
        aLines.Add("Die Lizenzgeberin übernimmt keine Haftung für die richtige Wiedergabe oder Darstellung")
        aLines.Add("von Werbe- oder sonstigen Inhalten über " & classBaseData.ProgName & ".")

        aLines.Add("")
        aLines.Add("7.5 Informationsübermittlung")
        ' The entry ends with a comma after the name, and the consent sentence finishes in the
        ' next entry.
        aLines.Add("Jeder Lizenznehmer erklärt sich mit der Übersendung von Informationen über " & classBaseData.ProgName & ",")
        aLines.Add("sowie mit der Information über sonstige Angebote der daldatro GmbH einverstanden.")

        aLines.Add("")
        aLines.Add("7.6 Gerichtsstand für geschäftliche Nutzer")
        aLines.Add("Alle Angebote der daldatro GmbH richten sich vorbehaltlich anders lautender")
        ' The sentence naming the court and place of performance starts here and ends in the next
        ' entry, which is the last clause of the text.
        aLines.Add("schriftlicher Vereinbarung exklusiv an geschäftliche Nutzer. Gerichtsstand und")
        ' Last clause. The two empty entries after it end the text with blank lines.
        aLines.Add("Erfüllungsort ist Berlin-Charlottenburg.")

        aLines.Add("")
        aLines.Add("")
        ' Entries are returned in the order they were added, with no sorting, trimming or removal
        ' of empty lines, so the blank entries at the start and end reach getText unchanged.
        Return aLines
    End Function

    ''' <summary>
    ''' Returns the whole agreement as one string, with the entries joined by vbNewLine (carriage
    ''' return plus line feed). The list is rebuilt on every call, so the result always reflects the
    ''' current ProgName.
    ''' </summary>
    Public Shared Function getText() As String
        ' getLines is Private, so this method is the only way the text leaves the class. Callers
        ' get one string rather than the list, so line structure survives only as the separators
        ' between entries.
        Return library.general.classGenericLists.fusionToString(getLines(), vbNewLine)
    End Function
End Class
End Namespace
