' Generates HTML, CSS and JavaScript snippets for the RCDesign output document, one snippet per
' method, and writes them line by line through WriteLine; ContextSave alone writes to fileName
' directly. Small canvas helpers such as ContextFlip, ContextScale, ContextRotate and
' ContextRestore emit single context statements and assume the surrounding script already defines
' canvas and context, so a script block must be open and the 2D context obtained before they are
' called. Larger methods emit whole script blocks or whole head/body sections that look up
' elements by id, such as myCanvas, canvasImg or clear, so those elements must appear in the page
' as well. The methods keep no state of their own; they are linked only through names in the
' emitted document, for example the 'clear' button from Div_Button that EventsHandlerClear wires
' up.
Imports System.IO
Imports System.Math
Imports UnitSystems.SI
Partial Public Class RCDesign
    ''' <summary>
    ''' Has an empty body, so calling it adds nothing to the output.
    ''' </summary>
    Public Sub HTMLRectangleRoundedCorners()
    End Sub

    ''' <summary>
    ''' Emits its own head and body sections, so the result is a page skeleton rather than a
    ''' fragment to drop inside an existing body.
    ''' </summary>
    Sub DragDrop()
        WriteLine("<head>")
        WriteLine("<script>")
        ' The browser's default dragover behaviour refuses a drop, so cancelling it is what makes
        ' div1 a valid drop target.
        WriteLine("function allowDrop(ev){ev.preventDefault();}")
        ' Stores the dragged element's id under the 'Text' format; drop reads the same format
        ' back, so the two keys must stay identical.
        WriteLine("function drag(ev){ev.dataTransfer.setData('Text',ev.target.id);}")
        WriteLine("function drop(ev){")
        WriteLine("ev.preventDefault();")
        WriteLine("var data=ev.dataTransfer.getData('Text');")
        ' appendChild on an element already in the document moves it, so the image leaves its old
        ' place and becomes a child of whatever element received the drop.
        WriteLine("ev.target.appendChild(document.getElementById(data));}")
        WriteLine("</script>")
        WriteLine("</head>")
        WriteLine("<body>")

        ' The drop target has no size or content of its own, so its visible area depends on
        ' styling supplied elsewhere.
        WriteLine("<div id='div1' ondrop='drop(event)'")
        WriteLine("ondragover='allowDrop(event)'></div>")
        ' The image id drag1 is the value drag stores and drop looks up; the src is relative to
        ' the page's location.
        WriteLine("<img id='drag1' src='img_logo.gif' draggable='true'")
        WriteLine("ondragstart='drag(event)' width='336' height='69'>")

        WriteLine("</body>")

    End Sub


    ''' <summary>
    ''' Emits a body with a button and a paragraph whose text is replaced by the script, first with
    ''' the coordinates or with a fallback message.
    ''' </summary>
    Sub GeoLocation()
        WriteLine("<body>")
        WriteLine("<p id='demo'>Click the button to get your coordinates:</p>")
        WriteLine("<button onclick='getLocation()'>Try It</button>")
        WriteLine("<script>")
        WriteLine("var x=document.getElementById('demo');")
        WriteLine("function getLocation()")
        WriteLine("{")
        ' Feature test: when the browser has no geolocation object, the paragraph shows the
        ' fallback text instead of calling getCurrentPosition.
        WriteLine("if (navigator.geolocation)")
        WriteLine("{")
        WriteLine("navigator.geolocation.getCurrentPosition(showPosition);")
        WriteLine("}")
        WriteLine("else{x.innerHTML='Geolocation is not supported by this browser.';}")
        WriteLine("}")
        ' Runs asynchronously once the browser has a position and writes latitude and longitude,
        ' separated by a line break, into the demo paragraph.
        WriteLine("function showPosition(position)")
        WriteLine("{")
        WriteLine("x.innerHTML='Latitude: ' + position.coords.latitude +")
        WriteLine("'<br>Longitude: ' + position.coords.longitude;")
        WriteLine("}")
        WriteLine("</script>")

        WriteLine("</body>")
    End Sub
    ''' <summary>
    ''' Has an empty body and writes nothing.
    ''' </summary>
    Sub GeoLocationOnMAP()
    End Sub
    ''' <summary>
    ''' Mirrors the x axis, so a point drawn at x = 50 lands at x = -50 in canvas space; it is off
    ''' the visible area unless the origin was moved first, for example by
    ''' ContextTranslateToCentreOfCanvas.
    ''' </summary>
    Sub ContextFlip()
        WriteLine("context.scale(-1, 1);")
    End Sub


    ''' <summary>
    ''' Moves the origin to the canvas centre; on a 500 by 300 canvas a later drawing at (0, 0)
    ''' appears at (250, 150).
    ''' </summary>
    Sub ContextTranslateToCentreOfCanvas()
        WriteLine("context.translate(canvas.width / 2, canvas.height / 2);")

    End Sub

    ''' <summary>
    ''' Replaces the current transform with the identity matrix, discarding every scale, rotate and
    ''' translate applied so far; the save/restore stack is not popped.
    ''' </summary>
    Sub ContextReset()
        WriteLine("context.setTransform(1, 0, 0, 1, 0, 0);")

    End Sub
    ''' <summary>
    ''' Pushes the context state before rotating, so a later context.restore() (as emitted by
    ''' ContextRestore) undoes the rotation; the angle is in radians and is concatenated straight
    ''' into the statement.
    ''' </summary>
    Public Shared Sub ContextRotate(ByVal Radians As Double)
        WriteLine("context.save();")
        WriteLine("context.rotate(" & Radians & ");")

    End Sub


    ''' <summary>
    ''' Both factors are formatted with the invariant culture so the emitted JavaScript always uses
    ''' a period as decimal separator, e.g. 0.5 stays "0.5" rather than "0,5" on a comma-decimal
    ''' locale.
    ''' </summary>
    Sub ContextScale(ByVal Xs As Double, ByVal Ys As Double)
        WriteLine("context.scale(" & Xs.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & Ys.ToString(System.Globalization.CultureInfo.InvariantCulture) & ");")
    End Sub
    ''' <summary>
    ''' Writes to fileName rather than through WriteLine; saves the state and then moves the origin
    ''' to the canvas centre, so drawing that follows is centred until the matching restore.
    ''' </summary>
    Sub ContextSave()
        fileName.WriteLine("context.save();")
        fileName.WriteLine("context.translate(canvas.width / 2, canvas.height / 2);")
    End Sub


    ''' <summary>
    ''' Pops the last saved state and then fills a red rectangle centred on whatever origin remains;
    ''' the emitted code needs rectWidth and rectHeight in scope, and a width of 150 gives a left
    ''' edge at -75.
    ''' </summary>
    Sub ContextRestore()
        WriteLine("context.restore();")
        WriteLine("context.fillStyle = 'red';")
        WriteLine("context.fillRect(rectWidth / -2, rectHeight / -2, rectWidth, rectHeight);")
    End Sub
    ''' <summary>
    ''' Sets shadow properties on the context, so every later fill or stroke on that context casts a
    ''' blurred grey shadow offset 15 pixels right and down until they are changed.
    ''' </summary>
    Sub ContextShadow()
        WriteLine("context.shadowColor = '#999';")
        WriteLine("context.shadowBlur = 20;")
        WriteLine("context.shadowOffsetX = 15;")
        WriteLine("context.shadowOffsetY = 15;")
    End Sub
    ''' <summary>
    ''' Emits a script that fetches a text resource holding an image data URL and paints it onto
    ''' myCanvas at (0, 0); the fetch is asynchronous, so drawing happens later, after the page
    ''' script has finished.
    ''' </summary>
    Sub ContextImageLoadDataURL()
        WriteLine("<script>")
        WriteLine("      function loadCanvas(dataURL) {")
        WriteLine("        var canvas = document.getElementById('myCanvas');")
        WriteLine("        var context = canvas.getContext('2d');")
        WriteLine("")
        WriteLine("        // load image from data url")
        WriteLine("        var imageObj = new Image();")
        ' Image decoding is asynchronous, so drawImage is deferred to onload; drawing right after
        ' setting src could paint nothing.
        WriteLine("        imageObj.onload = function() {")
        WriteLine("          context.drawImage(this, 0, 0);")
        WriteLine("        };")
        WriteLine("        imageObj.src = dataURL;")
        WriteLine("      }")
        WriteLine("      // make ajax call to get image data url")
        WriteLine("      var request = new XMLHttpRequest();")
        WriteLine("      request.open('GET', 'http://www.html5canvastutorials.com/demos/assets/dataURL.txt', true);")
        WriteLine("      request.onreadystatechange = function() {")
        WriteLine("        // Makes sure the document is ready to parse.")
        ' readyState 4 means the response is complete, and status 200 limits drawing to a
        ' successful response; any other status is silently ignored.
        WriteLine("        if(request.readyState == 4) {")
        WriteLine("          // Makes sure it's found the file.")
        WriteLine("          if(request.status == 200) {")
        WriteLine("            loadCanvas(request.responseText);")
        WriteLine("          }")
        WriteLine("        }")
        WriteLine("      };")
        WriteLine("      request.send(null);")
        WriteLine("    </script>")


    End Sub

    ''' <summary>
    ''' Emits a script that draws the image at ImagePath onto myCanvas at (69, 50) and then reads
    ''' its pixels back in three ways: as a flat array, at one coordinate and row by column.
    ''' </summary>
    Sub Context_ImageDataGet(ByVal ImagePath As Object)
        WriteLine("<script>")
        WriteLine("function drawImage(imageObj) {")
        WriteLine("var canvas = document.getElementById('myCanvas');")
        WriteLine("var context = canvas.getContext('2d');")
        WriteLine("var imageX = 69;")
        WriteLine("var imageY = 50;")
        WriteLine("var imageWidth = imageObj.width;")
        WriteLine("var imageHeight = imageObj.height;")
        WriteLine("context.drawImage(imageObj, imageX, imageY);")
        ' Reads the pixels only in the rectangle where the image was drawn; the browser throws if
        ' the image came from another origin without CORS permission, so ImagePath must satisfy
        ' that rule.
        WriteLine("var imageData = context.getImageData(imageX, imageY, imageWidth,")
        WriteLine("imageHeight);")
        WriteLine("var data = imageData.data;")
        WriteLine("// iterate over all pixels")
        ' The pixel array holds four bytes per pixel (red, green, blue, alpha), so stepping by 4
        ' visits each pixel once; a 10 by 10 image gives data.length 400 and 100 iterations.
        WriteLine("for(var i = 0, n = data.length; i < n; i += 4) {")
        WriteLine("  var red = data[i];")
        WriteLine("  var green = data[i + 1];")
        WriteLine("  var blue = data[i + 2];")
        WriteLine("  var alpha = data[i + 3];")
        WriteLine("}")
        WriteLine("// pick out pixel data from x, y coordinate")
        WriteLine("var x = 20;")
        WriteLine("var y = 20;")
        ' Rows are stored one after another, so the pixel index is y times width plus x, times 4;
        ' for a 100-pixel-wide image, (20, 20) gives ((100 * 20) + 20) * 4 = 8080 for red and 8081
        ' to 8083 for green, blue and alpha.
        WriteLine("var red = data[((imageWidth * y) + x) * 4];")
        WriteLine("var green = data[((imageWidth * y) + x) * 4 + 1];")
        WriteLine("var blue = data[((imageWidth * y) + x) * 4 + 2];")
        WriteLine("var alpha = data[((imageWidth * y) + x) * 4 + 3];")
        WriteLine("")
        WriteLine("// iterate over all pixels based on x and y coordinates")
        ' The outer loop walks rows and the inner loop walks columns, which matches the row-major
        ' layout so the index increases by 4 at each step.
        WriteLine("for(var y = 0; y < imageHeight; y++) {")
        WriteLine("  // loop through each column")
        WriteLine("  for(var x = 0; x < imageWidth; x++) {")
        WriteLine("var red = data[((imageWidth * y) + x) * 4];")
        WriteLine("var green = data[((imageWidth * y) + x) * 4 + 1];")
        WriteLine("var blue = data[((imageWidth * y) + x) * 4 + 2];")
        WriteLine("var alpha = data[((imageWidth * y) + x) * 4 + 3];")
        WriteLine("}")
        WriteLine("}")
        WriteLine(" }")
        WriteLine("var imageObj = new Image();")
        WriteLine("imageObj.onload = function() {")
        WriteLine("drawImage(this);")
        WriteLine("};")
        ' ImagePath is inserted as is between single quotes, so a path containing a single quote
        ' would end the JavaScript string early.
        WriteLine("imageObj.src = '" & ImagePath & "';")
        WriteLine("</script>")
    End Sub


    ''' <summary>
    ''' Emits a script that draws a fixed remote image at (69, 50) on myCanvas and replaces it with
    ''' its colour negative.
    ''' </summary>
    Sub Context_InvertImageColors()
        WriteLine("<script>")
        WriteLine("      function drawImage(imageObj) {")
        WriteLine("        var canvas = document.getElementById('myCanvas');")
        WriteLine("        var context = canvas.getContext('2d');")
        WriteLine("        var x = 69;")
        WriteLine("        var y = 50;")
        WriteLine("        context.drawImage(imageObj, x, y);")
        WriteLine("        var imageData = context.getImageData(x, y, imageObj.width, imageObj.height);")
        WriteLine("        var data = imageData.data;")
        WriteLine("        for(var i = 0; i < data.length; i += 4) {")
        WriteLine("          // red")
        ' Each channel becomes 255 minus itself, e.g. (10, 200, 255) becomes (245, 55, 0); the
        ' alpha byte at i + 3 is left alone, so transparency is kept.
        WriteLine("          data[i] = 255 - data[i];")
        WriteLine("          // green")
        WriteLine("          data[i + 1] = 255 - data[i + 1];")
        WriteLine("          // blue")
        WriteLine("          data[i + 2] = 255 - data[i + 2];")
        WriteLine("        }")
        WriteLine("        // overwrite original image")
        ' Changes to the data array do not show until they are written back; putting it at the
        ' same (x, y) overwrites exactly the drawn image.
        WriteLine("        context.putImageData(imageData, x, y);")
        WriteLine("      }")
        WriteLine("      var imageObj = new Image();")
        WriteLine("      imageObj.onload = function() {")
        WriteLine("        drawImage(this);")
        WriteLine("      };")
        WriteLine("      imageObj.src = 'http://www.html5canvastutorials.com/demos/assets/darth-vader.jpg';")
        WriteLine("    </script>")

    End Sub
    ''' <summary>
    ''' Emits a script that draws a fixed remote image on myCanvas and converts it to grey by
    ''' setting all three colour channels to one weighted brightness.
    ''' </summary>
    Sub Context_ImageGrayScale()
        WriteLine("<script>")
        WriteLine("      function drawImage(imageObj) {")
        WriteLine("        var canvas = document.getElementById('myCanvas');")
        WriteLine("        var context = canvas.getContext('2d');")
        WriteLine("        var x = 69;")
        WriteLine("        var y = 50;")
        WriteLine("        context.drawImage(imageObj, x, y);")
        WriteLine("        var imageData = context.getImageData(x, y, imageObj.width, imageObj.height);")
        WriteLine("        var data = imageData.data;")
        WriteLine("        for(var i = 0; i < data.length; i += 4) {")
        ' The weights add up to 1.0, so white stays 255 and black stays 0; (100, 200, 50) gives 34
        ' + 100 + 8 = 142 for every channel.
        WriteLine("          var brightness = 0.34 * data[i] + 0.5 * data[i + 1] + 0.16 * data[i + 2];")
        WriteLine("          // red")
        WriteLine("          data[i] = brightness;")
        WriteLine("          // green")
        WriteLine("          data[i + 1] = brightness;")
        WriteLine("          // blue")
        WriteLine("          data[i + 2] = brightness;")
        WriteLine("        }")
        WriteLine("        // overwrite original image")
        WriteLine("        context.putImageData(imageData, x, y);")
        WriteLine("      }")
        WriteLine("      var imageObj = new Image();")
        WriteLine("      imageObj.onload = function() {")
        WriteLine("        drawImage(this);")
        WriteLine("      };")
        WriteLine("      imageObj.src = 'http://www.html5canvastutorials.com/demos/assets/darth-vader.jpg';")
        WriteLine("    </script>")

    End Sub
    ''' <summary>
    ''' Emits a script that draws a filled, outlined cloud on myCanvas and then copies the canvas
    ''' into the img element canvasImg, so both elements must exist before this script runs.
    ''' </summary>
    Sub ContextImageSave()
        WriteLine("<script>")
        WriteLine("      var canvas = document.getElementById('myCanvas');")
        WriteLine("      var context = canvas.getContext('2d');")
        WriteLine("")
        WriteLine("      // draw cloud")
        WriteLine("      context.beginPath();")
        ' Six Bezier segments follow, each continuing from where the last ended, and the final one
        ' returns to (170, 80) so the outline closes on its start point.
        WriteLine("      context.moveTo(170, 80);")
        WriteLine("      context.bezierCurveTo(130, 100, 130, 150, 230, 150);")
        WriteLine("      context.bezierCurveTo(250, 180, 320, 180, 340, 150);")
        WriteLine("      context.bezierCurveTo(420, 150, 420, 120, 390, 100);")
        WriteLine("      context.bezierCurveTo(430, 40, 370, 30, 340, 50);")
        WriteLine("      context.bezierCurveTo(320, 5, 250, 20, 250, 50);")
        WriteLine("      context.bezierCurveTo(200, 5, 150, 20, 170, 80);")
        WriteLine("      context.closePath();")
        WriteLine("      context.lineWidth = 5;")
        WriteLine("      context.fillStyle = '#8ED6FF';")
        WriteLine("      context.fill();")
        WriteLine("      context.strokeStyle = '#0000ff';")
        WriteLine("      context.stroke();")
        WriteLine("")
        WriteLine("      // save canvas image as data url (png format by default)")
        ' The data URL is taken after fill and stroke, so the exported image includes both; with
        ' no argument the format is PNG.
        WriteLine("      var dataURL = canvas.toDataURL();")
        WriteLine("")
        WriteLine("      // set canvasImg image src to dataURL")
        WriteLine("      // so it can be saved as an image")
        WriteLine("      document.getElementById('canvasImg').src = dataURL;")
        WriteLine("")
        WriteLine("    </script>")
    End Sub
    ''' <summary>
    ''' Emits a script that draws a rectangle on myCanvas and, after a one-second pause, slides it
    ''' right at a constant speed until it nears the right edge.
    ''' </summary>
    Sub ContextAnimate()
        WriteLine("<script>")
        ' Uses the first animation-frame function the browser provides and otherwise falls back to
        ' a timer of 1000 / 60, about 16.7 ms, i.e. roughly 60 frames per second.
        WriteLine("      window.requestAnimFrame = (function(callback) {")
        WriteLine("        return window.requestAnimationFrame || window.webkitRequestAnimationFrame || window.mozRequestAnimationFrame || window.oRequestAnimationFrame || window.msRequestAnimationFrame ||")
        WriteLine("        function(callback) {")
        WriteLine("          window.setTimeout(callback, 1000 / 60);")
        WriteLine("        };")
        WriteLine("      })();")
        WriteLine("")
        WriteLine("      function drawRectangle(myRectangle, context) {")
        WriteLine("        context.beginPath();")
        WriteLine("        context.rect(myRectangle.x, myRectangle.y, myRectangle.width, myRectangle.height);")
        WriteLine("        context.fillStyle = '#8ED6FF';")
        WriteLine("        context.fill();")
        WriteLine("        context.lineWidth = myRectangle.borderWidth;")
        WriteLine("        context.strokeStyle = 'black';")
        WriteLine("        context.stroke();")
        WriteLine("      }")
        WriteLine("      function animate(myRectangle, canvas, context, startTime) {")
        WriteLine("        // update")
        WriteLine("        var time = (new Date()).getTime() - startTime;")
        WriteLine("")
        WriteLine("        var linearSpeed = 100;")
        WriteLine("        // pixels / second")
        ' Position is computed from total elapsed time rather than added per frame, so uneven
        ' frame rates do not change the speed; at 1500 ms newX is 100 * 1500 / 1000 = 150.
        WriteLine("        var newX = linearSpeed * time / 1000;")
        WriteLine("")
        ' The limit keeps the right border inside the canvas: width minus 100 minus half of the
        ' 5-pixel border; on a 500-pixel canvas it is 397.5, reached after about 3.98 s, and x
        ' then stays at its last accepted value.
        WriteLine("        if(newX < canvas.width - myRectangle.width - myRectangle.borderWidth / 2) {")
        WriteLine("          myRectangle.x = newX;")
        WriteLine("        }")
        WriteLine("")
        WriteLine("        // clear")
        ' The whole canvas is cleared each frame before redrawing, otherwise every earlier
        ' position would stay visible as a smear.
        WriteLine("        context.clearRect(0, 0, canvas.width, canvas.height);")
        WriteLine("")
        WriteLine("        drawRectangle(myRectangle, context);")
        WriteLine("")
        WriteLine("        // request new frame")
        WriteLine("        requestAnimFrame(function() {")
        WriteLine("          animate(myRectangle, canvas, context, startTime);")
        WriteLine("        });")
        WriteLine("      }")
        WriteLine("      var canvas = document.getElementById('myCanvas');")
        WriteLine("      var context = canvas.getContext('2d');")
        WriteLine("")
        WriteLine("      var myRectangle = {")
        WriteLine("        x: 0,")
        WriteLine("        y: 75,")
        WriteLine("        width: 100,")
        WriteLine("        height: 50,")
        WriteLine("        borderWidth: 5")
        WriteLine("      };")
        WriteLine("")
        WriteLine("      drawRectangle(myRectangle, context);")
        WriteLine("")
        WriteLine("      // wait one second before starting animation")
        ' The loop never ends on its own; each frame requests the next, even after the rectangle
        ' has stopped moving.
        WriteLine("      setTimeout(function() {")
        WriteLine("        var startTime = (new Date()).getTime();")
        WriteLine("        animate(myRectangle, canvas, context, startTime);")
        WriteLine("      }, 1000);")
        WriteLine("    </script>")
    End Sub
    ''' <summary>
    ''' Emits a script that drops a rectangle from the top of myCanvas under constant acceleration
    ''' and holds it on the bottom edge; the drop starts 2000 ms after the first draw.
    ''' </summary>
    Sub ContextAnimateAccileration()
        WriteLine("<script>")
        WriteLine("      window.requestAnimFrame = (function(callback) {")
        WriteLine("        return window.requestAnimationFrame || window.webkitRequestAnimationFrame || window.mozRequestAnimationFrame || window.oRequestAnimationFrame || window.msRequestAnimationFrame ||")
        WriteLine("        function(callback) {")
        WriteLine("          window.setTimeout(callback, 1000 / 60);")
        WriteLine("        };")
        WriteLine("      })();")
        WriteLine("")
        WriteLine("      function drawRectangle(myRectangle, context) {")
        WriteLine("        context.beginPath();")
        WriteLine("        context.rect(myRectangle.x, myRectangle.y, myRectangle.width, myRectangle.height);")
        WriteLine("        context.fillStyle = '#8ED6FF';")
        WriteLine("        context.fill();")
        WriteLine("        context.lineWidth = myRectangle.borderWidth;")
        WriteLine("        context.strokeStyle = 'black';")
        WriteLine("        context.stroke();")
        WriteLine("      }")
        WriteLine("      function animate(myRectangle, canvas, context, startTime) {")
        WriteLine("        // update")
        WriteLine("        var time = (new Date()).getTime() - startTime;")
        WriteLine("")
        WriteLine("        // pixels / second^2")
        WriteLine("        var gravity = 200;")
        WriteLine("")
        ' Free fall from rest: y = 0.5 * 200 * t squared, with t in seconds, so y is 100 at 1 s
        ' and 400 at 2 s.
        WriteLine("        myRectangle.y = 0.5 * gravity * Math.pow(time / 1000, 2);")
        WriteLine("")
        ' Clamps y so the bottom border stays inside the canvas; on a 300-pixel canvas the
        ' rectangle rests at 300 - 50 - 2.5 = 247.5.
        WriteLine("        if(myRectangle.y > canvas.height - myRectangle.height - myRectangle.borderWidth / 2) {")
        WriteLine("          myRectangle.y = canvas.height - myRectangle.height - myRectangle.borderWidth / 2;")
        WriteLine("        }")
        WriteLine("        lastTime = time;")
        WriteLine("")
        WriteLine("        // clear")
        WriteLine("        context.clearRect(0, 0, canvas.width, canvas.height);")
        WriteLine("")
        WriteLine("        // draw")
        WriteLine("        drawRectangle(myRectangle, context);")
        WriteLine("")
        WriteLine("        // request new frame")
        WriteLine("        requestAnimFrame(function() {")
        WriteLine("          animate(myRectangle, canvas, context, startTime);")
        WriteLine("        });")
        WriteLine("      }")
        WriteLine("      var canvas = document.getElementById('myCanvas');")
        WriteLine("      var context = canvas.getContext('2d');")
        WriteLine("")
        WriteLine("      var myRectangle = {")
        WriteLine("        x: 239,")
        WriteLine("        y: 0,")
        WriteLine("        width: 100,")
        WriteLine("        height: 50,")
        WriteLine("        borderWidth: 5")
        WriteLine("      };")
        WriteLine("")
        WriteLine("      drawRectangle(myRectangle, context);")
        WriteLine("")
        WriteLine("      // wait one second before dropping rectangle")
        ' startTime is taken inside the timeout, so elapsed time counts from when the drop begins,
        ' not from page load.
        WriteLine("      setTimeout(function() {")
        WriteLine("        var startTime = (new Date()).getTime();")
        WriteLine("        animate(myRectangle, canvas, context, startTime);")
        WriteLine("      }, 2000);")
        WriteLine("")
        WriteLine("    </script>")

    End Sub
    ''' <summary>
    ''' Emits a script that swings a rectangle left and right about the horizontal centre of
    ''' myCanvas along a sine curve, starting after one second.
    ''' </summary>
    Sub ContextAnimateOscillation()
        WriteLine("<script>")
        WriteLine("      window.requestAnimFrame = (function(callback) {")
        WriteLine("        return window.requestAnimationFrame || window.webkitRequestAnimationFrame || window.mozRequestAnimationFrame || window.oRequestAnimationFrame || window.msRequestAnimationFrame ||")
        WriteLine("        function(callback) {")
        WriteLine("          window.setTimeout(callback, 1000 / 60);")
        WriteLine("        };")
        WriteLine("      })();")
        WriteLine("")
        WriteLine("      function drawRectangle(myRectangle, context) {")
        WriteLine("        context.beginPath();")
        WriteLine("        context.rect(myRectangle.x, myRectangle.y, myRectangle.width, myRectangle.height);")
        WriteLine("        context.fillStyle = '#8ED6FF';")
        WriteLine("        context.fill();")
        WriteLine("        context.lineWidth = myRectangle.borderWidth;")
        WriteLine("        context.strokeStyle = 'black';")
        WriteLine("        context.stroke();")
        WriteLine("      }")
        WriteLine("      function animate(myRectangle, canvas, context, startTime) {")
        WriteLine("        // update")
        WriteLine("        var time = (new Date()).getTime() - startTime;")
        WriteLine("        var amplitude = 150;")
        WriteLine("")
        WriteLine("        // in ms")
        WriteLine("        var period = 2000;")
        ' centerX is the x that centres the 100-pixel rectangle; on a 500-pixel canvas it is 200,
        ' so x ranges from 50 to 350.
        WriteLine("        var centerX = canvas.width / 2 - myRectangle.width / 2;")
        ' One full swing takes period = 2000 ms; at 500 ms the sine argument is pi / 2, so x
        ' reaches centerX + 150, and at 1000 ms it is back at centerX.
        WriteLine("        var nextX = amplitude * Math.sin(time * 2 * Math.PI / period) + centerX;")
        WriteLine("        myRectangle.x = nextX;")
        WriteLine("")
        WriteLine("        // clear")
        WriteLine("        context.clearRect(0, 0, canvas.width, canvas.height);")
        WriteLine("")
        WriteLine("        // draw")
        WriteLine("        drawRectangle(myRectangle, context);")
        WriteLine("")
        WriteLine("        // request new frame")
        WriteLine("        requestAnimFrame(function() {")
        WriteLine("          animate(myRectangle, canvas, context, startTime);")
        WriteLine("        });")
        WriteLine("      }")
        WriteLine("      var canvas = document.getElementById('myCanvas');")
        WriteLine("      var context = canvas.getContext('2d');")
        WriteLine("")
        WriteLine("      var myRectangle = {")
        WriteLine("        x: 250,")
        WriteLine("        y: 70,")
        WriteLine("        width: 100,")
        WriteLine("        height: 50,")
        WriteLine("        borderWidth: 5")
        WriteLine("      };")
        WriteLine("")
        WriteLine("      drawRectangle(myRectangle, context);")
        WriteLine("")
        WriteLine("      // wait one second before starting animation")
        WriteLine("      setTimeout(function() {")
        WriteLine("        var startTime = (new Date()).getTime();")
        WriteLine("        animate(myRectangle, canvas, context, startTime);")
        WriteLine("      }, 1000);")
        WriteLine("    </script>")
    End Sub
    ''' <summary>
    ''' Emits a script in which each click on myCanvas starts or pauses a rectangle moving right at
    ''' 100 pixels per second.
    ''' </summary>
    Sub ContextAnimationStartStop()
        WriteLine("<script>")
        WriteLine("      window.requestAnimFrame = (function(callback) {")
        WriteLine("        return window.requestAnimationFrame || window.webkitRequestAnimationFrame || window.mozRequestAnimationFrame || window.oRequestAnimationFrame || window.msRequestAnimationFrame ||")
        WriteLine("        function(callback) {")
        WriteLine("          window.setTimeout(callback, 1000 / 60);")
        WriteLine("        };")
        WriteLine("      })();")
        WriteLine("")
        WriteLine("      function drawRect(myRectangle, context) {")
        WriteLine("        context.beginPath();")
        WriteLine("        context.rect(myRectangle.x, myRectangle.y, myRectangle.width, myRectangle.height);")
        WriteLine("        context.fillStyle = '#8ED6FF';")
        WriteLine("        context.fill();")
        WriteLine("        context.lineWidth = myRectangle.borderWidth;")
        WriteLine("        context.strokeStyle = 'black';")
        WriteLine("        context.stroke();")
        WriteLine("      }")
        ' Unlike the other animations, this one moves by the time since the previous frame, so a
        ' pause simply freezes the rectangle where it is.
        WriteLine("      function animate(lastTime, myRectangle, runAnimation, canvas, context) {")
        WriteLine("        if(runAnimation.value) {")
        WriteLine("          // update")
        WriteLine("          var time = (new Date()).getTime();")
        ' At a 16 ms frame gap the rectangle moves 100 * 16 / 1000 = 1.6 pixels.
        WriteLine("          var timeDiff = time - lastTime;")
        WriteLine("")
        WriteLine("          // pixels / second")
        WriteLine("          var linearSpeed = 100;")
        WriteLine("          var linearDistEachFrame = linearSpeed * timeDiff / 1000;")
        WriteLine("          var currentX = myRectangle.x;")
        WriteLine("")
        ' Position is checked before the step is added, so the last step can carry the rectangle
        ' slightly past the limit.
        WriteLine("          if(currentX < canvas.width - myRectangle.width - myRectangle.borderWidth / 2) {")
        WriteLine("            var newX = currentX + linearDistEachFrame;")
        WriteLine("            myRectangle.x = newX;")
        WriteLine("          }")
        WriteLine("")
        WriteLine("          // clear")
        WriteLine("          context.clearRect(0, 0, canvas.width, canvas.height);")
        WriteLine("")
        WriteLine("          // draw")
        WriteLine("          drawRect(myRectangle, context);")
        WriteLine("")
        WriteLine("          // request new frame")
        WriteLine("          requestAnimFrame(function() {")
        ' The current frame's time becomes the next frame's lastTime, which is what keeps the
        ' per-frame distance correct.
        WriteLine("            animate(time, myRectangle, runAnimation, canvas, context);")
        WriteLine("          });")
        WriteLine("        }")
        WriteLine("      }")
        WriteLine("      var canvas = document.getElementById('myCanvas');")
        WriteLine("      var context = canvas.getContext('2d');")
        WriteLine("")
        WriteLine("      var myRectangle = {")
        WriteLine("        x: 0,")
        WriteLine("        y: 75,")
        WriteLine("        width: 100,")
        WriteLine("        height: 50,")
        WriteLine("        borderWidth: 5")
        WriteLine("      };")
        WriteLine("")
        WriteLine("      /*")
        WriteLine("       * define the runAnimation boolean as an obect")
        WriteLine("       * so that it can be modified by reference")
        WriteLine("       */")
        ' The flag is wrapped in an object so the click handler and every pending animate call
        ' share one value; when it turns false, animate does nothing and requests no further
        ' frame, which ends the loop.
        WriteLine("      var runAnimation = {")
        WriteLine("        value: false")
        WriteLine("      };")
        WriteLine("")
        WriteLine("      // add click listener to canvas")
        WriteLine("      document.getElementById('myCanvas').addEventListener('click', function() {")
        WriteLine("        // flip flag")
        ' When resuming, a fresh time is passed in, so the paused interval is not counted as one
        ' large jump.
        WriteLine("        runAnimation.value = !runAnimation.value;")
        WriteLine("")
        WriteLine("        if(runAnimation.value) {")
        WriteLine("          var date = new Date();")
        WriteLine("          var time = date.getTime();")
        WriteLine("          animate(time, myRectangle, runAnimation, canvas, context);")
        WriteLine("        }")
        WriteLine("      });")
        WriteLine("      drawRect(myRectangle, context);")
        WriteLine("")
        WriteLine("    </script>")
    End Sub
    ''' <summary>
    ''' Emits its own head and body with a yellow square that grows from 100 to 300 pixels and turns
    ''' 180 degrees on hover; the unprefixed transition lists only width and height, while the
    ''' prefixed one also lists the transform.
    ''' </summary>
    Sub StyleTransitionOnHover()
        WriteLine("<head>")
        WriteLine("<style>")
        WriteLine("div")
        ' Transitions run in both directions, so leaving the square shrinks it back over the same
        ' 2 s.
        WriteLine("{width: 100px; height:100px;background:yellow; transition:width 2s, height 2s; -webkit-transition:width 2s, height 2s, -webkit-transform 2s;}")
        WriteLine("div:hover")
        WriteLine("{width:300px; height:300px; transform:rotate(180deg);-webkit-transform:rotate(180deg)}")
        WriteLine("</style>")
        WriteLine("</head>")
        WriteLine("<body>")
        WriteLine("<div>This is a DIV element</div>")
        WriteLine("</body>")

    End Sub
    ''' <summary>
    ''' Emits two yellow bars, the second flipped about its vertical axis through the prefixed
    ''' rotateY; hovering either bar widens it from 150 to 300 pixels without a transition.
    ''' </summary>
    Sub StyleRotateOnHover()
        WriteLine("<head>")
        WriteLine("<style>")
        WriteLine("div")
        WriteLine("{width: 150px; height:20px;background:yellow; }")
        ' The id selector applies the flip only to the second div, while the plain div and
        ' div:hover rules affect both.
        WriteLine("div#div2 {-webkit-transform:rotateY(180deg);}")
        WriteLine("div:hover")
        WriteLine("{width:300px;}")
        WriteLine("</style>")
        WriteLine("</head>")
        WriteLine("<body>")
        WriteLine("<div>This is a DIV element</div>")
        WriteLine("<div id='div2'> 2nd DIV element to rotate</div>")
        WriteLine("</body>")

    End Sub
    ''' <summary>
    ''' Emits a red square that moves around a 200-pixel square path while changing colour,
    ''' repeating forever.
    ''' </summary>
    Sub StyleAnimation()
        WriteLine("<head>")
        WriteLine("<style>")
        ' position:relative is what lets left and top move the div; the animation lasts 5 s, waits
        ' 2 s before its first run, and alternate plays every second cycle in reverse.
        WriteLine("div {width:100px;height:100px;background:red;position:relative;animation:myfirst 5s linear 2s infinite alternate;-webkit-animation:myfirst 5s linear 2s infinite alternate; }")
        ' Keyframes every 25% give four legs of 1.25 s each: right, down, left, up, ending back at
        ' the start in red.
        WriteLine("@keyframes myfirst {0%   {background:red; left:0px; top:0px;} 25%  {background:yellow; left:200px; top:0px;} 50%  {background:blue; left:200px; top:200px;} 75%  {background:green; left:0px; top:200px;}100% {background:red; left:0px; top:0px;}}")
        WriteLine("@-webkit-keyframes myfirst {0%   {background:red; left:0px; top:0px;} 25%  {background:yellow; left:200px; top:0px;} 50%  {background:blue; left:200px; top:200px;} 75%  {background:green; left:0px; top:200px;}100% {background:red; left:0px; top:0px;}}")
        WriteLine("</style>")
        WriteLine("</head>")
        WriteLine("<body>")
        WriteLine("<div>This is a DIV element</div>")
        WriteLine("</body>")
    End Sub
    ''' <summary>
    ''' Emits a page whose text is laid out in three columns with 40-pixel gaps and a 4-pixel rule
    ''' between them.
    ''' </summary>
    Sub StyleTextNewsPaper()
        WriteLine("<head>")
        WriteLine("<style>")
        ' Each column property appears with prefixes and unprefixed, so browsers that understand
        ' either form lay out the columns.
        WriteLine(".newspaper    {    -moz-column-count:3;     -webkit-column-count:3;")
        WriteLine("column-count:3; -moz-column-gap:40px; /* Firefox */ -webkit-column-gap:40px; /* Safari and Chrome */")
        WriteLine("column-gap:40px;")
        WriteLine("-moz-column-rule:4px outset #ff00ff; /* Firefox */")
        WriteLine("-webkit-column-rule:4px outset #ff00ff; /* Safari and Chrome */")
        WriteLine("column-rule:4px outset #ff00ff;}")
        WriteLine("</style>")
        WriteLine("</head>")
        WriteLine("<body>")
        WriteLine("<p><b>Note:</b> Internet Explorer 9, and earlier versions, does not support the column-rule property.</p>")
        WriteLine("<div class='newspaper'>")
        WriteLine("Lorem ipsum dolor sit amet, consectetuer adipiscing elit, sed diam nonummy nibh euismod tincidunt ut laoreet dolore magna aliquam erat volutpat. Ut wisi enim ad minim veniam, quis nostrud exerci tation ullamcorper suscipit lobortis nisl ut aliquip ex ea commodo consequat. Duis autem vel eum iriure dolor in hendrerit in vulputate velit esse molestie consequat, vel illum dolore eu feugiat nulla facilisis at vero eros et accumsan et iusto odio dignissim qui blandit praesent luptatum zzril delenit augue duis dolore te feugait nulla facilisi. Nam liber tempor cum soluta nobis eleifend option congue nihil imperdiet doming id quod mazim placerat facer possim assum. Typi non habent claritatem insitam; est usus legentis in iis qui facit eorum claritatem. Investigationes demonstraverunt lectores legere me lius quod ii legunt saepius.")
        WriteLine("</div>")
        WriteLine("</body>")
    End Sub

    ''' <summary>
    ''' Emits the Clear button that EventsHandlerClear looks up by id, so this markup must appear in
    ''' the page before that handler's script runs.
    ''' </summary>
    Sub Div_Button()
        WriteLine("<div id='buttons'>")
        WriteLine("     <input type='button' id='clear' value='Clear'>")
        WriteLine("</div>")
    End Sub
    ''' <summary>
    ''' Emits one statement, meant to go inside a script block, that clears the whole canvas on each
    ''' click; it needs the 'clear' button from Div_Button and canvas and context variables in
    ''' scope.
    ''' </summary>
    Sub EventsHandlerClear()
        WriteLine("document.getElementById('clear').addEventListener('click', function() {context.clearRect(0, 0, canvas.width, canvas.height);}, false);")
    End Sub
    ''' <summary>
    ''' Emits a script that shows the mouse position, relative to the canvas whose id is passed in
    ''' myCanvas, as text at the top-left of that canvas.
    ''' </summary>
    Sub MouseCoords(ByVal myCanvas As String)
        WriteLine("<script>")
        WriteLine("      function writeMessage(canvas, message) {")
        WriteLine("        var context = canvas.getContext('2d');")
        WriteLine("        context.clearRect(0, 0, canvas.width, canvas.height);")
        WriteLine("        context.font = '18pt Calibri';")
        WriteLine("        context.fillStyle = 'black';")
        WriteLine("        context.fillText(message, 10, 25);")
        WriteLine("      }")
        WriteLine("      function getMousePos(canvas, evt) {")
        WriteLine("        var rect = canvas.getBoundingClientRect();")
        WriteLine("        return {")
        ' clientX and clientY are viewport coordinates, so subtracting the canvas's bounding-box
        ' edges makes them canvas-relative; clientX 120 with rect.left 20 gives x 100.
        WriteLine("          x: evt.clientX - rect.left,")
        WriteLine("          y: evt.clientY - rect.top")
        WriteLine("        };")
        WriteLine("      }")
        ' myCanvas is inserted as an element id between single quotes; if no element has that id,
        ' canvas is null and the next line fails.
        WriteLine("      var canvas = document.getElementById('" & myCanvas & "');")
        WriteLine("      var context = canvas.getContext('2d');")
        WriteLine("")
        ' Every mouse move clears the whole canvas before writing, so any other drawing on it is
        ' wiped while the pointer moves over it.
        WriteLine("      canvas.addEventListener('mousemove', function(evt) {")
        WriteLine("        var mousePos = getMousePos(canvas, evt);")
        WriteLine("        var message = 'Mouse position: ' + mousePos.x + ',' + mousePos.y;")
        WriteLine("        writeMessage(canvas, message);")
        WriteLine("      }, false);")
        WriteLine("    </script>")
    End Sub
End Class
