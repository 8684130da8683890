''' <summary>
''' Emits a fixed CSS stylesheet by passing one literal string at a time to the SchemaGenerator
''' given to GenerateCode, so the text passed is the same on every call and nothing is read back
''' from the generator. The method is a straight run of WriteLine calls with no branches, loops or
''' stored state. The order of those calls is the order of the rules in the emitted stylesheet, and
''' that order matters: when two CSS rules of equal specificity set the same property on the same
''' element, the later one wins. The rules cover the page body and links, grid headers, pagers,
''' items and footers, form labels and inputs, buttons, call-out and detail panels, a loading
''' overlay and rating stars.
''' </summary>
Public Class Template

    ''' <summary>
    ''' Generator is taken ByRef, but only its WriteLine method is called and the parameter is never
    ''' reassigned, so the caller's variable still refers to the same object afterwards.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)

        ' This first body rule is later joined by the BODY rule below. Element selectors are
        ' case-insensitive in HTML, so both match the same element. The later font-size: 8pt
        ' replaces 100% here, while height: 100% stays in force because the later rule does not
        ' set height.
        Generator.WriteLine("body {")
        Generator.WriteLine("font-size: 100%;")
        Generator.WriteLine("height: 100%;")
        Generator.WriteLine("}")
        Generator.WriteLine("")
        ' Each menu list item floats left but is given the full width of its container, so the
        ' items still stack one per row instead of lining up side by side.
        Generator.WriteLine("#menu ul li {float: left; width: 100%;}")
        Generator.WriteLine("#menu ul li a {height: 1%;} ")
        Generator.WriteLine("")
        ' margin: 0 removes the browser's default page margin. The 8pt Verdana navy text set here
        ' is inherited by any element that does not set its own font or colour.
        Generator.WriteLine("BODY")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-size: 8pt;")
        Generator.WriteLine("	font-family: Verdana, Arial;")
        Generator.WriteLine("	color: Navy;")
        Generator.WriteLine("	margin: 0px;")
        Generator.WriteLine("	background-color: White;")
        Generator.WriteLine("}")
        ' DefaultText is also used as a table class by the select rule further down, so changing
        ' this class name means changing that descendant selector too.
        Generator.WriteLine(".DefaultText")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-size: 8pt;")
        Generator.WriteLine("	font-family: Verdana, Arial;")
        Generator.WriteLine("	padding: 0px 5px;")
        Generator.WriteLine("}")
        ' This selector has one class, one pseudo-class and one element, so it outranks the plain
        ' A:hover rule written near the end. DefaultText links therefore turn red on hover even
        ' though this rule comes first. Pseudo-class names are case-insensitive in CSS, so :Hover
        ' behaves like :hover.
        Generator.WriteLine("A.DefaultText:Hover")
        Generator.WriteLine("{")
        Generator.WriteLine("	color: red;")
        Generator.WriteLine("	text-decoration: underline;")
        Generator.WriteLine("}")
        ' The Left, Right and plain grid header variants carry identical declarations, so a change
        ' meant for every grid header has to be made in all three blocks.
        Generator.WriteLine(".GridHeaderStyleLeft")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-weight: bold;")
        Generator.WriteLine("	font-size: 8pt;")
        Generator.WriteLine("	color: blue;")
        Generator.WriteLine("	font-family: Verdana;")
        Generator.WriteLine("	vertical-align:middle;")
        Generator.WriteLine("}")
        Generator.WriteLine(".GridHeaderStyleRight")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-weight: bold;")
        Generator.WriteLine("	font-size: 8pt;")
        Generator.WriteLine("	color: blue;")
        Generator.WriteLine("	font-family: Verdana;")
        Generator.WriteLine("	vertical-align:middle;")
        Generator.WriteLine("}")
        Generator.WriteLine(".GridHeaderStyle")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-weight: bold;")
        Generator.WriteLine("	font-size: 8pt;")
        Generator.WriteLine("	color: blue;")
        Generator.WriteLine("	font-family: Verdana;")
        Generator.WriteLine("	vertical-align:middle;")
        Generator.WriteLine("}")
        ' The same .GridFooterStyle selector is written again further down with the same
        ' declarations. Because the later block wins on every property both set, editing only this
        ' one has no visible effect.
        Generator.WriteLine(".GridFooterStyle")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-weight: bold;")
        Generator.WriteLine("	font-size: 8pt;")
        Generator.WriteLine("	color: black;")
        Generator.WriteLine("	font-family: Verdana;")
        Generator.WriteLine("	vertical-align: top;")
        Generator.WriteLine("}")


        ' The pager sets no font family, so its text inherits the family of its container, for
        ' example Verdana from the BODY rule.
        Generator.WriteLine(".GridPagerStyle")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-weight: bold;")
        Generator.WriteLine("	color: black;")
        Generator.WriteLine("	font-size: 8pt;")
        Generator.WriteLine("}")

        ' This grouped selector gives links in headers and pagers the same boxed look: a 1px light
        ' border, 2px by 4px padding and no wrapping. Sort links and page-number links therefore
        ' look alike.
        Generator.WriteLine(".GridHeaderStyle a, .GridPagerStyle a")
        Generator.WriteLine("{")
        Generator.WriteLine("	color: blue;")
        Generator.WriteLine("	text-decoration: none;")
        Generator.WriteLine("	padding: 2px 4px;")
        Generator.WriteLine("	border: solid 1px #ddd;")
        Generator.WriteLine("	white-space: nowrap;		")
        Generator.WriteLine("}")

        ' Only pager links get a white background. Header links keep whatever background their
        ' cell supplies.
        Generator.WriteLine(".GridPagerStyle a")
        Generator.WriteLine("{")
        Generator.WriteLine("	background: #fff;")
        Generator.WriteLine("}")

        ' With one class, one pseudo-class and one element, these hover selectors outrank the two
        ' link rules above. A pager link's #fff background gives way to #0063dc on hover whatever
        ' the order in which the rules are written.
        Generator.WriteLine(".GridHeaderStyle a:hover, .GridPagerStyle a:hover")
        Generator.WriteLine("{")
        Generator.WriteLine("	color: #fff; ")
        Generator.WriteLine("	background: #0063dc; ")
        Generator.WriteLine("	border-color: #036;")
        Generator.WriteLine("	text-decoration: none;")
        Generator.WriteLine("}")

        ' This second footer block is the one that decides every footer property, since it comes
        ' after the earlier block with the same selector.
        Generator.WriteLine(".GridFooterStyle")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-weight: bold;")
        Generator.WriteLine("	font-size: 8pt;")
        Generator.WriteLine("	color: black;")
        Generator.WriteLine("	font-family: Verdana;")
        Generator.WriteLine("	vertical-align: top;")
        Generator.WriteLine("}")

        ' A percentage font size scales from the parent. Under the 8pt BODY font, 80% gives 8 ×
        ' 0.8 = 6.4pt.
        Generator.WriteLine(".GridPagerInfoStyle")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-size: 80%;")
        Generator.WriteLine("	color: blue;")
        Generator.WriteLine("}")

        ' Item rows and the alternating rows further down share font, colour, top alignment and
        ' 150% line height. Alternating rows differ only by the gainsboro background, so keep the
        ' two in step when changing row metrics.
        Generator.WriteLine(".GridItemStyle")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-size: 8pt;")
        Generator.WriteLine("	color: black;")
        Generator.WriteLine("	font-family: Verdana, Arial;")
        Generator.WriteLine("	vertical-align:top;")
        Generator.WriteLine("	line-height: 150%;")
        Generator.WriteLine("}")
        ' An edit cell only recolours text to blue. It sets no background or alignment, so those
        ' come from the item or alternating row style around it.
        Generator.WriteLine(".GridEditCellStyle")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-size: 8pt;")
        Generator.WriteLine("	color: blue;")
        Generator.WriteLine("	font-family: Verdana, Arial;")
        Generator.WriteLine("}")

        ' This has the same specificity as the DefaultText hover rule and outranks the plain
        ' A:hover at the end, so grid item links always turn red and underline on hover.
        Generator.WriteLine("A.GridItemLink:hover")
        Generator.WriteLine("{")
        Generator.WriteLine("	color: red;")
        Generator.WriteLine("	text-decoration: underline;")
        Generator.WriteLine("}")

        ' The leading spaces inside this block's strings are only whitespace to a CSS parser and
        ' do not change the declarations.
        Generator.WriteLine(".GridAlternatingItemStyle")
        Generator.WriteLine(" {")
        Generator.WriteLine(" 	font-size: 8pt;")
        Generator.WriteLine(" 	font-family: Verdana, Arial;")
        Generator.WriteLine(" 	color: black;")
        Generator.WriteLine(" 	background-color: gainsboro;")
        Generator.WriteLine(" 	vertical-align:top;")
        Generator.WriteLine(" 	line-height: 150%;")
        Generator.WriteLine("}")
        Generator.WriteLine("")

        ' The rule applies only to td elements with the TabText class. The same class on any other
        ' element gets none of this white 10pt text.
        Generator.WriteLine("TD.TabText")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-size: 10pt;")
        Generator.WriteLine("	font-family: Verdana;")
        Generator.WriteLine("	color: White;	")
        Generator.WriteLine("	")
        Generator.WriteLine("}")

        ' LabelStyle and ValueStyle form a pair: a bold black 8pt label beside a normal-weight
        ' blue 10pt value. Changing one size alone shifts how the two line up.
        Generator.WriteLine(".LabelStyle")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-weight: bold;")
        Generator.WriteLine("	color: Black;")
        Generator.WriteLine("	font-family: Verdana;")
        Generator.WriteLine("	font-size: 8pt;")
        Generator.WriteLine("}")

        Generator.WriteLine(".ValueStyle")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-weight: normal;")
        Generator.WriteLine("	color: blue;")
        Generator.WriteLine("	font-family: Verdana;")
        Generator.WriteLine("	font-size: 10pt;")
        Generator.WriteLine("}")

        ' At 12pt with an 8px top margin, a group label is the largest of the form text styles and
        ' is set apart from the fields above it.
        Generator.WriteLine(".LabelGroupStyle")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-weight: bold;")
        Generator.WriteLine("	color: Black;")
        Generator.WriteLine("	font-family: Verdana;")
        Generator.WriteLine("	font-size: 12pt;")
        Generator.WriteLine("	margin-top:	 8px;")
        Generator.WriteLine("}")

        ' Required-field markers and ErrorMessage below both use red at 10pt, so they read as one
        ' kind of warning.
        Generator.WriteLine(".ReqField")
        Generator.WriteLine("{")
        Generator.WriteLine("	color: Red;")
        Generator.WriteLine("	font-size: 10pt;")
        Generator.WriteLine("}")

        ' This descendant selector reaches select boxes only when they sit in a cell of a table
        ' with the DefaultText class. Select boxes elsewhere keep browser defaults.
        Generator.WriteLine("table.DefaultText tr td select")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-size: 8pt;	")
        Generator.WriteLine("	color: Blue;	")
        Generator.WriteLine("}")

        ' TextBoxStyle and the watermarked variant below differ in colour and background.
        ' Switching a box's class between them swaps blue text for gray text on a #F0F8FF
        ' background.
        Generator.WriteLine(".TextBoxStyle")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-size: 8pt;	")
        Generator.WriteLine("	color: Blue;	")
        Generator.WriteLine("}")

        Generator.WriteLine(".TextBoxStyleWaterMarked")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-size: 8pt;	")
        Generator.WriteLine("	background-color:#F0F8FF;")
        Generator.WriteLine("	color: gray;	")
        Generator.WriteLine("}")


        ' ButtonStyle and LongButtonStyle share every declaration except width: 80px here and
        ' 160px there. Height and border changes must be made in both.
        Generator.WriteLine(".ButtonStyle")
        Generator.WriteLine("{")
        Generator.WriteLine("	border: 0;")
        Generator.WriteLine("	padding: 0 5 0 0;")
        Generator.WriteLine("	margin: 0;")
        Generator.WriteLine("	width:80px;")
        Generator.WriteLine("	height:22px;")
        Generator.WriteLine("	cursor: hand;")
        Generator.WriteLine("}")


        Generator.WriteLine(".LongButtonStyle")
        Generator.WriteLine("{")
        Generator.WriteLine("	border: 0;")
        Generator.WriteLine("	padding: 0 5 0 0;")
        Generator.WriteLine("	margin: 0;")
        Generator.WriteLine("	width:160px;")
        Generator.WriteLine("	height:22px;	")
        Generator.WriteLine("	cursor: hand;")
        Generator.WriteLine("}")

        ' Two later blocks use the same GridInfo and GridInfoNoResults selectors, and each adds
        ' padding-left: 10px. The result is the union of both blocks, so look at both before
        ' changing either.
        Generator.WriteLine(".GridInfo")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-size: 8pt;")
        Generator.WriteLine("	font-family: Verdana, Arial;")
        Generator.WriteLine("	color: blue;")
        Generator.WriteLine("}")

        Generator.WriteLine(".GridInfoNoResults")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-size: 8pt;")
        Generator.WriteLine("	font-family: Verdana, Arial;")
        Generator.WriteLine("	color: Black;")
        Generator.WriteLine("}")

        Generator.WriteLine(".GridTextBoxStyle")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-size: 9pt;	")
        Generator.WriteLine("	color: Blue;	")
        Generator.WriteLine("}")

        Generator.WriteLine(".GridLabelStyle")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-size: 9pt;	")
        Generator.WriteLine("	color: Black;	")
        Generator.WriteLine("}")

        ' ErrorMessage and SuccessMessage differ only in colour, red versus blue, so the two kinds
        ' of status text are the same size.
        Generator.WriteLine(".ErrorMessage")
        Generator.WriteLine("{")
        Generator.WriteLine("	color: Red;")
        Generator.WriteLine("	font-size: 10pt;	")
        Generator.WriteLine("}")


        Generator.WriteLine(".SuccessMessage")
        Generator.WriteLine("{")
        Generator.WriteLine("	color: Blue;")
        Generator.WriteLine("	font-size: 10pt;	")
        Generator.WriteLine("}")

        ' Lookup boxes have a fixed 180px width and a #cccccc background, which sets them apart
        ' from ordinary TextBoxStyle inputs.
        Generator.WriteLine(".LookupTextBoxStyle")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-size: 8pt;	")
        Generator.WriteLine("	color: Blue;	")
        Generator.WriteLine("	background-color: #cccccc;")
        Generator.WriteLine("	width: 180px;")
        Generator.WriteLine("}")

        ' White 7pt text suits header areas with a dark background. On the default white page
        ' background this text would not show.
        Generator.WriteLine(".HeaderLabelStyle")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-weight: normal;")
        Generator.WriteLine("	color: white;")
        Generator.WriteLine("	font-family: Verdana;")
        Generator.WriteLine("	font-size: 7pt;	")
        Generator.WriteLine("}")

        ' display: none removes the element from layout entirely, so it takes up no space, unlike
        ' a visibility setting would.
        Generator.WriteLine(".hiddentext")
        Generator.WriteLine("{")
        Generator.WriteLine("	display: none;")
        Generator.WriteLine("}")

        Generator.WriteLine(".imgRollover")
        Generator.WriteLine("{")
        Generator.WriteLine("	cursor: hand;")
        Generator.WriteLine("}")


        ' float: none cancels any inherited float. The auto side margins centre the footer only
        ' when it is narrower than its container.
        Generator.WriteLine("#Footer")
        Generator.WriteLine("{")
        Generator.WriteLine("	float:none ;")
        Generator.WriteLine("	margin-top: 0px;	")
        Generator.WriteLine("	margin-right:auto;")
        Generator.WriteLine("	margin-left:auto;")
        Generator.WriteLine("}")

        ' The auto side margins centre this element. Its 90% height is taken from the height of
        ' its containing block, so it depends on the heights set on the elements that contain it.
        Generator.WriteLine("#MainBodyTable")
        Generator.WriteLine("{ ")
        Generator.WriteLine("	background:#fff;	")
        Generator.WriteLine("	margin-right:auto;")
        Generator.WriteLine("	margin-left:auto;")
        Generator.WriteLine("	height: 90%;")
        Generator.WriteLine("}				")


        ' Heading sizes step down by 0.1em from h1 to h6, and em is relative to the parent's font
        ' size. Inside the 8pt body, h1 comes to 8 × 1.6 = 12.8pt and h6 to 8 × 1.1 = 8.8pt.
        Generator.WriteLine("h1")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-size: 1.6em;")
        Generator.WriteLine("}")

        Generator.WriteLine("h2")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-size: 1.5em;")
        Generator.WriteLine("}")

        Generator.WriteLine("h3")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-size: 1.4em;")
        Generator.WriteLine("}")

        Generator.WriteLine("h4")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-size: 1.3em;")
        Generator.WriteLine("}")

        Generator.WriteLine("h5")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-size: 1.2em;")
        Generator.WriteLine("}")

        Generator.WriteLine("h6")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-size: 1.1em;")
        Generator.WriteLine("}")

        ' An id selector matches only the element whose id is exactly this string. overflow:
        ' scroll shows scrollbars whether or not the grid overflows, while height: auto lets the
        ' box grow with its content.
        Generator.WriteLine("#MasterPage_PageContent_GridContainer")
        Generator.WriteLine("{	")
        Generator.WriteLine("	height: auto;")
        Generator.WriteLine("	overflow: scroll;")
        Generator.WriteLine("	border-bottom: 1px solid silver;")
        Generator.WriteLine("	border-right: 1px solid silver;")
        Generator.WriteLine("	margin: 0px 10px;")
        Generator.WriteLine("}")

        ' The child-tab, page-group-tab and tab-edit containers share the same 42px height and
        ' overflow: auto. Scrollbars appear only when the tabs inside exceed that box, and each
        ' block has to be edited separately.
        Generator.WriteLine("#ChildTabsContainer")
        Generator.WriteLine("{	")
        Generator.WriteLine("	overflow: auto;")
        Generator.WriteLine("	margin: 0px 10px;")
        Generator.WriteLine("	height: 42px;")
        Generator.WriteLine("}")

        Generator.WriteLine("#PageGroupTabsContainer")
        Generator.WriteLine("{")
        Generator.WriteLine("	overflow: auto;")
        Generator.WriteLine("	margin: 0px 10px;")
        Generator.WriteLine("	height: 42px;")
        Generator.WriteLine("}")

        ' Removing list bullets, margin and padding, and floating each li left, lays the stylemenu
        ' items out in a single horizontal row.
        Generator.WriteLine("#stylemenu ul {")
        Generator.WriteLine("	list-style: none;")
        Generator.WriteLine("	margin: 0;")
        Generator.WriteLine("	padding: 0;")
        Generator.WriteLine("}")
        Generator.WriteLine("#stylemenu a ")
        Generator.WriteLine("{")
        Generator.WriteLine("	text-decoration: none;")
        Generator.WriteLine("	margin: 0px;")
        Generator.WriteLine("	padding: 2px;")
        Generator.WriteLine("}")
        Generator.WriteLine("#stylemenu li {")
        Generator.WriteLine("	display: block;")
        Generator.WriteLine("	text-decoration: none;")
        Generator.WriteLine("	float: left;")
        Generator.WriteLine("}")

        ' This adds a 10px left padding to the GridInfo rule written earlier. Because the earlier
        ' block sets no padding, the two merge without conflict.
        Generator.WriteLine(".GridInfo")
        Generator.WriteLine("{")
        Generator.WriteLine("	padding-left: 10px;")
        Generator.WriteLine("}")

        Generator.WriteLine(".GridInfoNoResults")
        Generator.WriteLine("{")
        Generator.WriteLine("	padding-left: 10px;")
        Generator.WriteLine("}")

        ' Only the left, right and bottom edges of the tree menu panel get a silver border, so it
        ' joins onto whatever sits above it without a doubled line.
        Generator.WriteLine("#PageHeader1_pnlTreeMenu")
        Generator.WriteLine("{")
        Generator.WriteLine("	border-left: 1px solid silver;")
        Generator.WriteLine("	border-right: 1px solid silver;")
        Generator.WriteLine("	border-bottom: 1px solid silver;")
        Generator.WriteLine("}")


        ' The em size scales from the parent. Under an 8pt parent the plain options come to 8 ×
        ' 0.7 = 5.6pt and the chosen option to 8 × 0.8 = 6.4pt, bold, which makes the current page
        ' size stand out.
        Generator.WriteLine(".GridPageSizerOptions")
        Generator.WriteLine("{")
        Generator.WriteLine("	color: White;")
        Generator.WriteLine("	font-size: 0.7em;")
        Generator.WriteLine("	font-family: Verdana;")
        Generator.WriteLine("}")

        Generator.WriteLine(".ChosenGridPageSizerOption")
        Generator.WriteLine("{")
        Generator.WriteLine("	color: White;")
        Generator.WriteLine("	font-size: 0.8em;")
        Generator.WriteLine("	font-weight: bold;")
        Generator.WriteLine("	font-family: Verdana;")
        Generator.WriteLine("}")

        Generator.WriteLine("#CatPageTabEditContainer")
        Generator.WriteLine("{")
        Generator.WriteLine("	overflow: auto;")
        Generator.WriteLine("	margin: 0px 10px;")
        Generator.WriteLine("	height: 42px;")
        Generator.WriteLine("}")

        ' This is a CSS comment written into the output, so it appears in the generated
        ' stylesheet, not as a VB comment.
        Generator.WriteLine("/* useredit screen styles */")
        ' The same selector is written again further down with the same declarations, so that
        ' later block decides the result and edits must be made there too.
        Generator.WriteLine(".userDetailsWithFontSize ")
        Generator.WriteLine("{")
        Generator.WriteLine("	background-color: #EEEEEE;")
        Generator.WriteLine("	font-family:verdana; ")
        Generator.WriteLine("	font-size: 1em; ")
        Generator.WriteLine("	color: black; ")
        Generator.WriteLine("	letter-spacing:0; ")
        Generator.WriteLine("	line-height:150%;")
        Generator.WriteLine("	padding-left:30; ")
        Generator.WriteLine("	padding-right: 20; ")
        Generator.WriteLine("	padding-top: 10;    ")
        Generator.WriteLine("	border-left: 1 solid #CCDDEF; border-right: 1 solid #CCDDEF; border-bottom: 1 solid #CCDDEF;")
        Generator.WriteLine("}")

        ' This border set matches the one in the userDetails blocks: left, right and bottom only.
        ' It lets other elements use the same open-topped outline without the grey panel styling.
        Generator.WriteLine(".lrbBorders ")
        Generator.WriteLine("{")
        Generator.WriteLine("   border-left: 1 solid #CCDDEF; border-right: 1 solid #CCDDEF; border-bottom: 1 solid #CCDDEF;")
        Generator.WriteLine("}")

        ' All the callOut classes share the #6699CC background, white bold Tahoma text and 150%
        ' line height. They differ only in font size and padding, so a colour change has to be
        ' repeated in every callOut block.
        Generator.WriteLine(".callOutStyle ")
        Generator.WriteLine("{")
        Generator.WriteLine("    background-color: #6699CC; ")
        Generator.WriteLine("    font-family:tahoma; ")
        Generator.WriteLine("    font-size: 0.9em; ")
        Generator.WriteLine("    color: white; ")
        Generator.WriteLine("    font-weight:bold; ")
        Generator.WriteLine("    line-height:150%;")
        Generator.WriteLine("}")

        Generator.WriteLine(".callOutHeaderStyle ")
        Generator.WriteLine("{")
        Generator.WriteLine("    background-color: #6699CC; ")
        Generator.WriteLine("    padding-left:7; ")
        Generator.WriteLine("    font-family:tahoma; ")
        Generator.WriteLine("    font-size: 0.9em; ")
        Generator.WriteLine("    color: white; ")
        Generator.WriteLine("    font-weight:bold; ")
        Generator.WriteLine("    line-height:150%;")
        Generator.WriteLine("}")

        Generator.WriteLine(".callOutStyleLowLeftPadding ")
        Generator.WriteLine("{")
        Generator.WriteLine("    background-color: #6699CC; ")
        Generator.WriteLine("    font-family:tahoma; ")
        Generator.WriteLine("    font-size: 1em; ")
        Generator.WriteLine("    color: white; ")
        Generator.WriteLine("    font-weight:bold; ")
        Generator.WriteLine("    line-height:150%;")
        Generator.WriteLine("    padding-left:15; ")
        Generator.WriteLine("    padding-right: 20;     ")
        Generator.WriteLine("    padding-top: 3;")
        Generator.WriteLine("    padding-bottom: 3;")
        Generator.WriteLine("}")

        Generator.WriteLine(".callOutStyleNoLeftPadding ")
        Generator.WriteLine("{")
        Generator.WriteLine("    background-color: #6699CC; ")
        Generator.WriteLine("    font-family:tahoma; ")
        Generator.WriteLine("    font-size: 0.9em; ")
        Generator.WriteLine("    color: white; ")
        Generator.WriteLine("    font-weight:bold; ")
        Generator.WriteLine("    line-height:150%;")
        Generator.WriteLine("    padding-right: 20;     ")
        Generator.WriteLine("    padding-top: 3;")
        Generator.WriteLine("    padding-bottom: 3;")
        Generator.WriteLine("}")

        Generator.WriteLine(".callOutStyleNoBorder ")
        Generator.WriteLine("{")
        Generator.WriteLine("    background-color: #6699CC; ")
        Generator.WriteLine("    font-family:tahoma; ")
        Generator.WriteLine("    font-size: 0.9em; ")
        Generator.WriteLine("    color: white; ")
        Generator.WriteLine("    font-weight:bold; ")
        Generator.WriteLine("    line-height:150%;")
        Generator.WriteLine("    padding-left:30; ")
        Generator.WriteLine("    padding-right: 20;     ")
        Generator.WriteLine("    padding-top: 3;")
        Generator.WriteLine("    padding-bottom: 3;")
        Generator.WriteLine("}")

        ' Unlike its FontSize and LowLeftPadding siblings, userDetails sets no font-size, so its
        ' text inherits the size of its container.
        Generator.WriteLine(".userDetails ")
        Generator.WriteLine("{")
        Generator.WriteLine("    background-color: #EEEEEE;")
        Generator.WriteLine("    font-family:verdana; ")
        Generator.WriteLine("    color: black; ")
        Generator.WriteLine("    letter-spacing:0; ")
        Generator.WriteLine("    line-height:150%;")
        Generator.WriteLine("    padding-left:30; ")
        Generator.WriteLine("    padding-right: 20; ")
        Generator.WriteLine("    padding-top: 10;    ")
        Generator.WriteLine("    border-left: 1 solid #CCDDEF; border-right: 1 solid #CCDDEF; border-bottom: 1 solid #CCDDEF;")
        Generator.WriteLine("}")

        ' At .7em this variant's text comes to 8 × 0.7 = 5.6pt under an 8pt parent. It uses a 15
        ' left padding instead of 30.
        Generator.WriteLine(".userDetailsLowLeftPadding ")
        Generator.WriteLine("{")
        Generator.WriteLine("    background-color: #EEEEEE;")
        Generator.WriteLine("    font-family:verdana; ")
        Generator.WriteLine("    font-size: .7em;")
        Generator.WriteLine("    color: black; ")
        Generator.WriteLine("    letter-spacing:0; ")
        Generator.WriteLine("    line-height:150%;")
        Generator.WriteLine("    padding-left:15; ")
        Generator.WriteLine("    padding-right: 20; ")
        Generator.WriteLine("    padding-top: 10;    ")
        Generator.WriteLine("    border-left: 1 solid #CCDDEF; border-right: 1 solid #CCDDEF; border-bottom: 1 solid #CCDDEF;")
        Generator.WriteLine("}")

        Generator.WriteLine(".userDetailsWithFontSize ")
        Generator.WriteLine("{")
        Generator.WriteLine("    background-color: #EEEEEE;")
        Generator.WriteLine("    font-family:verdana; ")
        Generator.WriteLine("    font-size: 1em; ")
        Generator.WriteLine("    color: black; ")
        Generator.WriteLine("    letter-spacing:0; ")
        Generator.WriteLine("    line-height:150%;")
        Generator.WriteLine("    padding-left:30; ")
        Generator.WriteLine("    padding-right: 20; ")
        Generator.WriteLine("    padding-top: 10;    ")
        Generator.WriteLine("    border-left: 1 solid #CCDDEF; border-right: 1 solid #CCDDEF; border-bottom: 1 solid #CCDDEF;")
        Generator.WriteLine("}")

        ' The bodyText classes share Verdana black text at 150% line height and differ only in
        ' padding and size. The suffix of each name matches the padding it keeps or drops.
        Generator.WriteLine(".bodyText ")
        Generator.WriteLine("{")
        Generator.WriteLine("    font-family:verdana;")
        Generator.WriteLine("    font-size: 1em;")
        Generator.WriteLine("    color: black;")
        Generator.WriteLine("    letter-spacing:0;")
        Generator.WriteLine("    line-height:150%;")
        Generator.WriteLine("    padding-left:30;")
        Generator.WriteLine("    padding-right: 20;")
        Generator.WriteLine("    padding-top: 10;")
        Generator.WriteLine("}")

        Generator.WriteLine(".bodyTextLeftPadding ")
        Generator.WriteLine("{")
        Generator.WriteLine("    font-family:verdana;")
        Generator.WriteLine("    font-size: 1em;")
        Generator.WriteLine("    color: black;")
        Generator.WriteLine("    letter-spacing:0;")
        Generator.WriteLine("    line-height:150%;")
        Generator.WriteLine("    padding-left:10;")
        Generator.WriteLine("}")

        Generator.WriteLine(".bodyTextLowPadding ")
        Generator.WriteLine("{")
        Generator.WriteLine("    font-family:verdana;")
        Generator.WriteLine("    font-size: .9em;")
        Generator.WriteLine("    color: black;")
        Generator.WriteLine("    letter-spacing:0;")
        Generator.WriteLine("    line-height:150%;")
        Generator.WriteLine("    padding-left:10;")
        Generator.WriteLine("} ")
        ' This is the same as bodyTextLowPadding plus the #EEEEEE background. Swapping between the
        ' two classes highlights an entry without moving its text.
        Generator.WriteLine(".bodyTextLowPaddingSelected ")
        Generator.WriteLine("{ ")
        Generator.WriteLine("    font-family:verdana; ")
        Generator.WriteLine("    font-size: .9em;")
        Generator.WriteLine("    color: black;")
        Generator.WriteLine("    letter-spacing:0;")
        Generator.WriteLine("    line-height:150%;")
        Generator.WriteLine("    padding-left:10;")
        Generator.WriteLine("    background-color:#EEEEEE;")
        Generator.WriteLine("} ")

        Generator.WriteLine(".bodyTextNoPadding ")
        Generator.WriteLine("{")
        Generator.WriteLine("    font-family:verdana; ")
        Generator.WriteLine("    font-size: 1em;")
        Generator.WriteLine("    color: black; ")
        Generator.WriteLine("    letter-spacing:0; ")
        Generator.WriteLine("    line-height:150%;")
        Generator.WriteLine("}")

        Generator.WriteLine(".bodyTextNoTopPadding ")
        Generator.WriteLine("{ ")
        Generator.WriteLine("    font-family:verdana; ")
        Generator.WriteLine("    font-size: 1em;")
        Generator.WriteLine("    color: black; ")
        Generator.WriteLine("    letter-spacing:0; ")
        Generator.WriteLine("    line-height:150%;")
        Generator.WriteLine("    padding-left:30; ")
        Generator.WriteLine("    padding-right: 20; ")
        Generator.WriteLine("}")

        Generator.WriteLine(".bodyTextLowTopPadding ")
        Generator.WriteLine("{ ")
        Generator.WriteLine("    font-family:verdana; ")
        Generator.WriteLine("    font-size: 1em;")
        Generator.WriteLine("    color: black; ")
        Generator.WriteLine("    letter-spacing:0; ")
        Generator.WriteLine("    line-height:150%;")
        Generator.WriteLine("    padding-left:30; ")
        Generator.WriteLine("    padding-right: 20; ")
        Generator.WriteLine("    padding-top: 3;")
        Generator.WriteLine("}")

        Generator.WriteLine(".bodyTextLeftPadding5 ")
        Generator.WriteLine("{ ")
        Generator.WriteLine("    font-family:verdana; ")
        Generator.WriteLine("    font-size: 1em;")
        Generator.WriteLine("    color: black; ")
        Generator.WriteLine("    letter-spacing:0; ")
        Generator.WriteLine("    line-height:150%;")
        Generator.WriteLine("    padding-left:5; ")
        Generator.WriteLine("}")

        ' The edit bar is positioned absolutely and starts hidden. It shows only once its display
        ' value is changed from none, and it is then placed by its own offsets rather than by the
        ' normal flow.
        Generator.WriteLine("#editBar  ")
        Generator.WriteLine("{")
        Generator.WriteLine("	position: absolute; ")
        Generator.WriteLine("	display: none; ")
        Generator.WriteLine("	width:399px; ")
        Generator.WriteLine("	border: 1px black solid; ")
        Generator.WriteLine("	background: lightgrey; ")
        Generator.WriteLine("	text-align: center;")
        Generator.WriteLine("}")

        ' At 2em wide, each input in the edit bar fits only a few characters of its 10pt bold
        ' text.
        Generator.WriteLine("#editBar INPUT ")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-size:10pt; ")
        Generator.WriteLine("	width: 2em; ")
        Generator.WriteLine("	font-weight: bold;")
        Generator.WriteLine("}")

        ' These plain link rules come near the end but have low specificity. Class-qualified link
        ' rules earlier in the sheet, such as DefaultText and GridItemLink hover, still win over
        ' them.
        Generator.WriteLine("A")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-weight: normal;")
        Generator.WriteLine("	color: #013da4;")
        Generator.WriteLine("	text-decoration: none;")
        Generator.WriteLine("}")

        Generator.WriteLine("A:hover")
        Generator.WriteLine("{")
        Generator.WriteLine("	font-weight: normal;")
        Generator.WriteLine("	color: #dd6900;")
        Generator.WriteLine("	text-decoration: underline;")
        Generator.WriteLine("}")

        'Styles used for the loading page
        Generator.WriteLine(".loadingpagevisible")
        ' The overlay is pinned at the top-left corner with a fixed 2000 by 1600 pixel size and
        ' z-index 100, so it covers page content with a lower stacking order beneath a silver
        ' sheet.
        Generator.WriteLine("{")
        Generator.WriteLine("	position:absolute;")
        Generator.WriteLine("	left:0;")
        Generator.WriteLine("	top:0;")
        Generator.WriteLine("	width:2000px;")
        Generator.WriteLine("	height:1600px;")
        Generator.WriteLine("	background-color:silver;")
        Generator.WriteLine("	z-index:100; ")
        Generator.WriteLine("	text-align:left;")
        Generator.WriteLine("}")

        ' Switching an element's class from loadingpagevisible to loadingpagehidden removes the
        ' overlay from layout altogether.
        Generator.WriteLine(".loadingpagehidden")
        Generator.WriteLine("{")
        Generator.WriteLine("	display: none;")
        Generator.WriteLine("}")

        'styles used for ratings
        Generator.WriteLine("/* Rating */")
        ' font-size: 0pt hides any text inside the star, leaving only the 20px by 20px block. The
        ' image comes from one of the three classes below, so each star needs ratingStar plus one
        ' of them.
        Generator.WriteLine(".ratingStar {")
        Generator.WriteLine("    font-size: 0pt;")
        Generator.WriteLine("    width: 20px;")
        Generator.WriteLine("    height: 20px;")
        Generator.WriteLine("    margin: 0px;")
        Generator.WriteLine("    padding: 0px;")
        Generator.WriteLine("    cursor: pointer;")
        Generator.WriteLine("    display: block;")
        Generator.WriteLine("    background-repeat: no-repeat;")
        Generator.WriteLine("}")
        Generator.WriteLine("")
        Generator.WriteLine(".filledRatingStar {")
        ' A relative url in a stylesheet resolves against the stylesheet's own location, so the
        ' star images are looked for in an Images folder one level above wherever the generated
        ' file is served from.
        Generator.WriteLine("    background-image: url(../Images/FilledStar.gif);")
        Generator.WriteLine("")
        Generator.WriteLine("}")
        Generator.WriteLine("")
        Generator.WriteLine(".emptyRatingStar {")
        Generator.WriteLine("    background-image: url(../Images/EmptyStar.gif);")
        Generator.WriteLine("}")
        Generator.WriteLine("")
        Generator.WriteLine(".savedRatingStar {")
        Generator.WriteLine("    background-image: url(../Images/SavedStar.gif);")
        Generator.WriteLine("}")
        Generator.WriteLine("")
        Generator.WriteLine("")
    End Sub

End Class
