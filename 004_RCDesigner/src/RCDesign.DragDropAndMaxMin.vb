' Emits fixed HTML and JavaScript text, one line per WriteLine call, for browser demos built on
' KineticJS canvas shapes and one three.js scene, and also supplies shared numeric helpers for
' rounding and for finding extreme values. Each emitting method writes a complete snippet in the
' same order: a container div, the library script tag, then an inline script that builds a 578 by
' 200 stage (or a window-sized WebGL view) and wires up drag bounds, buttons or animation. None of
' them takes arguments, so their output never varies. The helpers keep no state and work on plain
' arrays or on flat coordinate lists laid out as x0, y0, x1, y1 and so on. They return the largest
' or smallest value, and some also return, through ByRef arguments, the x where the largest y
' occurs. The Imports lets Round in RoundUp resolve to System.Math.Round.
Imports System.Math
Partial Public Class RCDesign

    ''' <summary>
    ''' Writes six outlined rectangles into one draggable Kinetic group, so grabbing any of them
    ''' drags all six together; the rects themselves are not draggable.
    ''' </summary>
    Public Sub DragDropGroup()
        'Drag Drop the rects
        WriteLine("<div id='container'></div>")
        WriteLine("    <script src='http://d3lp1msu2r81bx.cloudfront.net/kjs/js/lib/kinetic-v4.5.4.min.js'></script>")
        WriteLine("    <script defer='defer'>")
        WriteLine("      var stage = new Kinetic.Stage({")
        WriteLine("        container: 'container',")
        WriteLine("        width: 578,")
        WriteLine("        height: 200")
        WriteLine("      });")
        WriteLine("      var shapesLayer = new Kinetic.Layer();")
        WriteLine("      var group = new Kinetic.Group({")
        WriteLine("        draggable: true")
        WriteLine("      });")
        WriteLine("      var colors = ['red', 'orange', 'yellow', 'green', 'blue', 'purple'];")
        WriteLine("")
        WriteLine("      for(var n = 0; n < 6; n++) {")
        WriteLine("        // anonymous function to induce scope")
        WriteLine("        (function() {")
        WriteLine("          var i = n;")
        WriteLine("          var box = new Kinetic.Rect({")
        ' Box i is placed at (i*30+210, i*18+40): box 0 sits at (210, 40) and box 5 at (360, 130),
        ' whose far corner (460, 180) still lies inside the 578 by 200 stage; later boxes are
        ' added later and so draw on top.
        WriteLine("            x: i * 30 + 210,")
        WriteLine("            y: i * 18 + 40,")
        WriteLine("            width: 100,")
        WriteLine("            height: 50,")
        WriteLine("            name: colors[i],")
        WriteLine("            fill: colors[i],")
        WriteLine("            stroke: 'black',")
        WriteLine("            strokeWidth: 4")
        WriteLine("          });")
        WriteLine("")
        WriteLine("          group.add(box);")
        WriteLine("        })();")
        WriteLine("      }")
        WriteLine("")
        ' The cursor handlers sit on the group rather than on each box, so entering any member
        ' shape switches the pointer and leaving it restores the default.
        WriteLine("      group.on('mouseover', function() {")
        WriteLine("        document.body.style.cursor = 'pointer';")
        WriteLine("      });")
        WriteLine("      group.on('mouseout', function() {")
        WriteLine("        document.body.style.cursor = 'default';")
        WriteLine("      });")

        WriteLine("")
        WriteLine("      shapesLayer.add(group);")
        WriteLine("      stage.add(shapesLayer);")
        WriteLine("    </script>")
    End Sub

    ''' <summary>
    ''' Writes a single draggable polyline; dragging moves all its points together because they are
    ''' stored relative to the line's own position.
    ''' </summary>
    Public Sub DragDropLine()
        WriteLine("<div id='container'></div>")
        WriteLine("    <script src='http://d3lp1msu2r81bx.cloudfront.net/kjs/js/lib/kinetic-v4.5.4.min.js'></script>")
        WriteLine("    <script defer='defer'>")
        WriteLine("      var stage = new Kinetic.Stage({")
        WriteLine("        container: 'container',")
        WriteLine("        width: 578,")
        WriteLine("        height: 200")
        WriteLine("      });")
        WriteLine("")
        WriteLine("      var layer = new Kinetic.Layer();")
        WriteLine("")
        WriteLine("      // complex dashed and dotted line")
        WriteLine("      var blueLine = new Kinetic.Line({")
        ' The y offset of 50 is added to every point, so the four vertices (73,70), (340,23),
        ' (450,60) and (500,20) render at y values 120, 73, 110 and 70.
        WriteLine("        y: 50,")
        WriteLine("        points: [73, 70, 340, 23, 450, 60, 500, 20],")
        WriteLine("        stroke: 'blue',")
        WriteLine("        strokeWidth: 10,")
        WriteLine("        lineCap: 'round',")
        WriteLine("        lineJoin: 'round',")
        WriteLine("        /*")
        WriteLine("         * line segments with a length of 29px with a gap")
        WriteLine("         * of 20px followed by a line segment of 0.001px (a dot)")
        WriteLine("         * followed by a gap of 20px")
        WriteLine("         */")
        ' With the round line cap, the 0.001px dash is drawn as a round dot roughly as wide as the
        ' 10px stroke.
        WriteLine("        dashArray: [29, 20, 0.001, 20],")
        WriteLine("        draggable: true")
        WriteLine("      });")
        WriteLine("")
        WriteLine("      layer.add(blueLine);")
        WriteLine("      stage.add(layer);")
        WriteLine("    </script>")
    End Sub

    ''' <summary>
    ''' Writes two draggable text labels whose dragBoundFunc limits movement to one axis; Kinetic
    ''' passes the proposed absolute position to the function and places the node at the position it
    ''' returns.
    ''' </summary>
    Public Sub DraDropBounds()

        '-------------------------------------------------------------------------------------------------
        'Drag And drop (Vertical and Horizontal)

        WriteLine("<div id='container'></div>")
        WriteLine("    <script src='http://d3lp1msu2r81bx.cloudfront.net/kjs/js/lib/kinetic-v4.5.4.min.js'></script>")
        WriteLine("    <script defer='defer'>")
        WriteLine("      var stage = new Kinetic.Stage({")
        WriteLine("        container: 'container',")
        WriteLine("        width: 578,")
        WriteLine("        height: 200")
        WriteLine("      });")
        WriteLine("      var layer = new Kinetic.Layer();")
        WriteLine("      var rectHeight = 50;")
        WriteLine("      var rectWidth = 100;")
        WriteLine("      var rectY = (stage.getHeight() - rectHeight) / 2;")
        WriteLine("")
        WriteLine("      var hbox = new Kinetic.Text({")
        WriteLine("        x: 120,")
        WriteLine("        y: 70,")
        WriteLine("        fontSize: 24,")
        WriteLine("        fontFamily: 'Calibri',")
        WriteLine("        text: 'horizontal',")
        WriteLine("        fill: 'black',")
        WriteLine("        padding: 15,")
        WriteLine("        draggable: true,")
        ' Returning the node's current absolute y instead of pos.y pins the label at its starting
        ' height of 70, so only x follows the pointer.
        WriteLine("        dragBoundFunc: function(pos) {")
        WriteLine("          return {")
        WriteLine("            x: pos.x,")
        WriteLine("            y: this.getAbsolutePosition().y")
        WriteLine("          }")
        WriteLine("        }")
        WriteLine("      });")
        WriteLine("")
        WriteLine("      var vbox = new Kinetic.Text({")
        WriteLine("        x: 350,")
        WriteLine("        y: 70,")
        WriteLine("        draggable: true,")
        WriteLine("        fontSize: 24,")
        WriteLine("        fontFamily: 'Calibri',")
        WriteLine("        text: 'vertical',")
        WriteLine("        fill: 'black',")
        WriteLine("        padding: 15,")
        WriteLine("        draggable: true,")
        ' Mirror of the horizontal case: x stays at the current absolute x (350 at start) and only
        ' y follows the pointer.
        WriteLine("        dragBoundFunc: function(pos) {")
        WriteLine("          return {")
        WriteLine("            x: this.getAbsolutePosition().x,")
        WriteLine("            y: pos.y")
        WriteLine("          }")
        WriteLine("        }")
        WriteLine("      });")
        WriteLine("")
        WriteLine("      layer.add(hbox);")
        WriteLine("      layer.add(vbox);")
        WriteLine("      stage.add(layer);")
        WriteLine("")
        WriteLine("    </script>")

    End Sub

    ''' <summary>
    ''' Writes two draggable groups, each a rectangle sized to a text label, with bound functions
    ''' that clamp the group's origin either below a line or inside a circle.
    ''' </summary>
    Public Sub DragDropComplex()
        WriteLine("      <div id='container'></div>")
        WriteLine("      <script src='http://d3lp1msu2r81bx.cloudfront.net/kjs/js/lib/kinetic-v4.5.4.min.js'></script>")
        WriteLine("      <script defer='defer'>")
        WriteLine("        var stage = new Kinetic.Stage({")
        WriteLine("          container: 'container',")
        WriteLine("          width: 578,")
        WriteLine("          height: 200")
        WriteLine("        });")
        WriteLine("        var layer = new Kinetic.Layer();")
        WriteLine("")
        WriteLine("        // bound below y=50")
        WriteLine("        var blueGroup = new Kinetic.Group({")
        WriteLine("          x: 100,")
        WriteLine("          y: 70,")
        WriteLine("          draggable: true,")
        WriteLine("          dragBoundFunc: function(pos) {")
        ' Only y is clamped: a proposed (40, 30) becomes (40, 50) while (40, 120) passes
        ' unchanged, so the group's top edge can never rise above y=50.
        WriteLine("            var newY = pos.y < 50 ? 50 : pos.y;")
        WriteLine("            return {")
        WriteLine("              x: pos.x,")
        WriteLine("              y: newY")
        WriteLine("            };")
        WriteLine("          }")
        WriteLine("        });")
        WriteLine("")
        WriteLine("        // bound inside a circle")
        WriteLine("        var yellowGroup = new Kinetic.Group({")
        WriteLine("          x: stage.getWidth() / 2,")
        WriteLine("          y: 70,")
        WriteLine("          draggable: true,")
        WriteLine("          dragBoundFunc: function(pos) {")
        WriteLine("            var x = stage.getWidth() / 2;")
        WriteLine("            var y = 70;")
        WriteLine("            var radius = 50;")
        ' The centre is the group's start point (289, 70), where 289 is half of the 578 width.
        ' scale is the radius divided by the distance from that centre. Dragging to (389, 70)
        ' gives distance 100 and scale 0.5, so the returned point is (339, 70) on the circle's
        ' edge. Any point within 50 gives a scale of 1 or more and is returned as is, and so is
        ' the centre itself, where 50/0 is Infinity.
        WriteLine("            var scale = radius / Math.sqrt(Math.pow(pos.x - x, 2) + Math.pow(pos.y - y, 2));")
        WriteLine("            if(scale < 1)")
        WriteLine("              return {")
        WriteLine("                y: Math.round((pos.y - y) * scale + y),")
        WriteLine("                x: Math.round((pos.x - x) * scale + x)")
        WriteLine("              };")
        WriteLine("            else")
        WriteLine("              return pos;")
        WriteLine("          }")
        WriteLine("        });")
        WriteLine("")
        WriteLine("        var blueText = new Kinetic.Text({")
        WriteLine("          fontSize: 26,")
        WriteLine("          fontFamily: 'Calibri',")
        WriteLine("          text: 'bound below',")
        WriteLine("          fill: 'black',")
        WriteLine("          padding: 10")
        WriteLine("        });")
        WriteLine("")
        WriteLine("        var blueRect = new Kinetic.Rect({")
        ' The text nodes are created first so that their measured size, which includes the 10px
        ' padding, can size the rectangles behind them.
        WriteLine("          width: blueText.getWidth(),")
        WriteLine("          height: blueText.getHeight(),")
        WriteLine("          fill: '#aaf',")
        WriteLine("          stroke: 'black',")
        WriteLine("          strokeWidth: 4")
        WriteLine("        });")
        WriteLine("")
        WriteLine("        var yellowText = new Kinetic.Text({")
        WriteLine("          fontSize: 26,")
        WriteLine("          fontFamily: 'Calibri',")
        WriteLine("          text: 'bound in circle',")
        WriteLine("          fill: 'black',")
        WriteLine("          padding: 10")
        WriteLine("        });")
        WriteLine("")
        WriteLine("        var yellowRect = new Kinetic.Rect({")
        WriteLine("          width: yellowText.getWidth(),")
        WriteLine("          height: yellowText.getHeight(),")
        WriteLine("          fill: 'yellow',")
        WriteLine("          stroke: 'black',")
        WriteLine("          strokeWidth: 4")
        WriteLine("        });")
        WriteLine("")
        ' The rectangle is added before the text so the text draws over it; the chained add relies
        ' on add returning the group.
        WriteLine("        blueGroup.add(blueRect).add(blueText);")
        WriteLine("        yellowGroup.add(yellowRect).add(yellowText);")
        WriteLine("")
        WriteLine("        layer.add(blueGroup);")
        WriteLine("        layer.add(yellowGroup);")
        WriteLine("        stage.add(layer);")
        WriteLine("")
        WriteLine("      </script>")
    End Sub

    ''' <summary>
    ''' Unlike the snippet methods, writes a whole HTML page, with a button panel absolutely
    ''' positioned over the top-left of the canvas and five buttons that each change the yellow
    ''' box's stacking order.
    ''' </summary>
    Public Sub DragDropShapeLayering()
        WriteLine("<html>")
        WriteLine("  <head>")
        WriteLine("    <style>")
        WriteLine("      body {")
        WriteLine("        margin: 0px;")
        WriteLine("        padding: 0px;")
        WriteLine("      }")
        WriteLine("      #buttons {")
        WriteLine("        position: absolute;")
        WriteLine("        left: 10px;")
        WriteLine("        top: 0px;")
        WriteLine("      }")
        WriteLine("      button {")
        WriteLine("        margin-top: 10px;")
        WriteLine("        display: block;")
        WriteLine("      }")
        WriteLine("    </style>")
        WriteLine("  </head>")
        WriteLine("  <body>")
        WriteLine("    <div id='container'></div>")
        WriteLine("    <div id='buttons'>")
        WriteLine("      <button id='toTop'>")
        WriteLine("        Move yellow box to top")
        WriteLine("      </button>")
        WriteLine("      <button id='toBottom'>")
        WriteLine("        Move yellow box to bottom")
        WriteLine("      </button>")
        WriteLine("      <button id='up'>")
        WriteLine("        Move yellow box up")
        WriteLine("      </button>")
        WriteLine("      <button id='down'>")
        WriteLine("        Move yellow box down")
        WriteLine("      </button>")
        WriteLine("      <button id='zIndex'>")
        WriteLine("        Set yellow box zIndex to 3")
        WriteLine("      </button>")
        WriteLine("    </div>")
        WriteLine("    <script src='http://d3lp1msu2r81bx.cloudfront.net/kjs/js/lib/kinetic-v4.5.4.min.js'></script>")
        WriteLine("    <script defer='defer'>")
        WriteLine("      var stage = new Kinetic.Stage({")
        WriteLine("        container: 'container',")
        WriteLine("        width: 578,")
        WriteLine("        height: 200")
        WriteLine("      });")
        WriteLine("      var layer = new Kinetic.Layer();")
        WriteLine("      var offsetX = 0;")
        WriteLine("      var offsetY = 0;")
        WriteLine("      var colors = ['red', 'orange', 'yellow', 'green', 'blue', 'purple'];")
        ' Filled in by the loop below when it reaches 'yellow' (i = 2, at 270, 76); the button
        ' handlers read it, so they depend on the loop having run first.
        WriteLine("      var yellowBox = null;")
        WriteLine("")
        WriteLine("      for(var n = 0; n < 6; n++) {")
        WriteLine("        // anonymous function to induce scope")
        WriteLine("        (function() {")
        WriteLine("          var i = n;")
        WriteLine("          var box = new Kinetic.Rect({")
        ' Same staircase layout as DragDropGroup, but each box is individually draggable and
        ' carries its own cursor handlers.
        WriteLine("            x: i * 30 + 210,")
        WriteLine("            y: i * 18 + 40,")
        WriteLine("            width: 100,")
        WriteLine("            height: 50,")
        WriteLine("            fill: colors[i],")
        WriteLine("            stroke: 'black',")
        WriteLine("            strokeWidth: 4,")
        WriteLine("            draggable: true,")
        WriteLine("            name: colors[i]")
        WriteLine("          });")
        WriteLine("")
        WriteLine("          box.on('mouseover', function() {")
        WriteLine("            document.body.style.cursor = 'pointer';")
        WriteLine("          });")
        WriteLine("          box.on('mouseout', function() {")
        WriteLine("            document.body.style.cursor = 'default';")
        WriteLine("          });")
        WriteLine("          if(colors[i] === 'yellow') {")
        WriteLine("            yellowBox = box;")
        WriteLine("          }")
        WriteLine("")
        WriteLine("          layer.add(box);")
        WriteLine("        })();")
        WriteLine("      }")
        WriteLine("")
        WriteLine("      stage.add(layer);")
        WriteLine("")
        WriteLine("      // add button event bindings")
        ' Each handler changes where yellowBox sits among the layer's children and then calls
        ' layer.draw() to repaint the layer so the new order shows.
        WriteLine("      document.getElementById('toTop').addEventListener('click', function() {")
        WriteLine("        yellowBox.moveToTop();")
        WriteLine("        layer.draw();")
        WriteLine("      }, false);")
        WriteLine("")
        WriteLine("      document.getElementById('toBottom').addEventListener('click', function() {")
        WriteLine("        yellowBox.moveToBottom();")
        WriteLine("        layer.draw();")
        WriteLine("      }, false);")
        WriteLine("")
        WriteLine("      document.getElementById('up').addEventListener('click', function() {")
        WriteLine("        yellowBox.moveUp();")
        WriteLine("        layer.draw();")
        WriteLine("      }, false);")
        WriteLine("")
        WriteLine("      document.getElementById('down').addEventListener('click', function() {")
        WriteLine("        yellowBox.moveDown();")
        WriteLine("        layer.draw();")
        WriteLine("      }, false);")
        WriteLine("")
        WriteLine("      document.getElementById('zIndex').addEventListener('click', function() {")
        ' Z-index counts from 0 in the layer's child list, so 3 puts the yellow box fourth of six,
        ' drawn after the three boxes at indices 0 to 2.
        WriteLine("        yellowBox.setZIndex(3);")
        WriteLine("        layer.draw();")
        WriteLine("      }, false);")
        WriteLine("    </script>")
        WriteLine("  </body>")
        WriteLine("</html>")
    End Sub

    ''' <summary>
    ''' Writes a page where a red box can be moved between two draggable groups; the box is not
    ''' draggable itself and follows whichever group currently holds it.
    ''' </summary>
    Public Sub DragDropContainers()
        WriteLine("<html>")
        WriteLine("  <head>")
        WriteLine("    <style>")
        WriteLine("      body {")
        WriteLine("        margin: 0px;")
        WriteLine("        padding: 0px;")
        WriteLine("      }")
        WriteLine("      #buttons {")
        WriteLine("        position: absolute;")
        WriteLine("        left: 10px;")
        WriteLine("        top: 0px;")
        WriteLine("      }")
        WriteLine("      button {")
        WriteLine("        margin-top: 10px;")
        WriteLine("        display: block;")
        WriteLine("      }")
        WriteLine("    </style>")
        WriteLine("  </head>")
        WriteLine("  <body>")
        WriteLine("    <div id='container'></div>")
        WriteLine("    <div id='buttons' > ")
        WriteLine("      <button id='toBlue'>")
        WriteLine("        Move red box to blue group")
        WriteLine("      </button>")
        WriteLine("      <button id='toYellow'>")
        WriteLine("        Move red box to yellow group")
        WriteLine("      </button>")
        WriteLine("    </div>")
        WriteLine("    <script src='http://d3lp1msu2r81bx.cloudfront.net/kjs/js/lib/kinetic-v4.5.4.min.js'></script>")
        WriteLine("    <script defer='defer'>")
        WriteLine("      var stage = new Kinetic.Stage({")
        WriteLine("        container: 'container',")
        WriteLine("        width: 578,")
        WriteLine("        height: 200")
        WriteLine("      });")
        WriteLine("      var layer = new Kinetic.Layer();")
        WriteLine("      var yellowGroup = new Kinetic.Group({")
        WriteLine("        x: 200,")
        WriteLine("        y: 100,")
        WriteLine("        draggable: true")
        WriteLine("      });")
        WriteLine("      var blueGroup = new Kinetic.Group({")
        WriteLine("        x: 400,")
        WriteLine("        y: 80,")
        WriteLine("        draggable: true")
        WriteLine("      });")
        WriteLine("")
        WriteLine("      var box = new Kinetic.Rect({")
        ' The box's x and y are relative to its parent group. It therefore sits at (210, 110)
        ' inside the yellow group at (200, 100), and jumps to (410, 90) when moved into the blue
        ' group at (400, 80), as long as neither group has been dragged.
        WriteLine("        x: 10,")
        WriteLine("        y: 10,")
        WriteLine("        width: 100,")
        WriteLine("        height: 50,")
        WriteLine("        fill: 'red',")
        WriteLine("        stroke: 'black'")
        WriteLine("      });")
        WriteLine("")
        ' Each circle sits at its group's origin, so the group's x and y give the circle's centre.
        WriteLine("      var yellowCircle = new Kinetic.Circle({")
        WriteLine("        x: 0,")
        WriteLine("        y: 0,")
        WriteLine("        radius: 50,")
        WriteLine("        fill: 'yellow',")
        WriteLine("        stroke: 'black'")
        WriteLine("      });")
        WriteLine("")
        WriteLine("      var blueCircle = new Kinetic.Circle({")
        WriteLine("        x: 0,")
        WriteLine("        y: 0,")
        WriteLine("        radius: 50,")
        WriteLine("        fill: 'blue',")
        WriteLine("        stroke: 'black'")
        WriteLine("      });")
        WriteLine("")
        WriteLine("      // build node tree")
        ' The circle is added before the box so the box draws over it; moveTo later appends the
        ' box to the other group, which puts it over that group's circle as well.
        WriteLine("      yellowGroup.add(yellowCircle);")
        WriteLine("      yellowGroup.add(box);")
        WriteLine("      blueGroup.add(blueCircle);")
        WriteLine("      layer.add(yellowGroup);")
        WriteLine("      layer.add(blueGroup);")
        WriteLine("      stage.add(layer);")
        WriteLine("")
        WriteLine("      // add button event bindings")
        WriteLine("      document.getElementById('toBlue').addEventListener('click', function() {")
        WriteLine("        box.moveTo(blueGroup);")
        WriteLine("        layer.draw();")
        WriteLine("      }, false);")
        WriteLine("")
        WriteLine("      document.getElementById('toYellow').addEventListener('click', function() {")
        WriteLine("        box.moveTo(yellowGroup);")
        WriteLine("        layer.draw();")
        WriteLine("      }, false);")
        WriteLine("    </script>")
        WriteLine("  </body>")
        WriteLine("</html>")
    End Sub

    ''' <summary>
    ''' Writes a star-shaped wheel that a tween spins one full turn, with a separate message layer
    ''' that reports when the tween finishes.
    ''' </summary>
    Public Sub WheelRotation()
        WriteLine("<div id='container'></div>")
        WriteLine("    <script src='http://d3lp1msu2r81bx.cloudfront.net/kjs/js/lib/kinetic-v4.5.4.min.js'></script>")
        WriteLine("    <script defer='defer'>")
        ' Draws straight onto the layer's canvas context after clearing it, so each message
        ' replaces the last one without adding a node to the layer.
        WriteLine("      function writeMessage(messageLayer, message) {")
        WriteLine("        var context = messageLayer.getContext();")
        WriteLine("        messageLayer.clear();")
        WriteLine("        context.font = '18pt Calibri';")
        WriteLine("        context.fillStyle = 'black';")
        WriteLine("        context.fillText(message, 10, 25);")
        WriteLine("      }")
        WriteLine("      var stage = new Kinetic.Stage({")
        WriteLine("        container: 'container',")
        WriteLine("        width: 578,")
        WriteLine("        height: 200")
        WriteLine("      });")
        WriteLine("      var wheelLayer = new Kinetic.Layer();")
        WriteLine("      var messageLayer = new Kinetic.Layer();")
        WriteLine("      var wheel = new Kinetic.Star({")
        WriteLine("        x: stage.getWidth() / 2,")
        WriteLine("        y: stage.getHeight() / 2,")
        WriteLine("        numPoints: 50,")
        WriteLine("        outerRadius: 70,")
        WriteLine("        innerRadius: 50,")
        WriteLine("        fill: 'purple',")
        WriteLine("        stroke: 'black',")
        WriteLine("        strokeWidth: 5,")
        WriteLine("        lineJoin: 'bevel'")
        WriteLine("      });")
        WriteLine("")
        WriteLine("      wheelLayer.add(wheel);")
        WriteLine("      stage.add(wheelLayer);")
        ' The message layer is added after the wheel layer so its text sits above the wheel, and
        ' clearing it leaves the wheel untouched.
        WriteLine("      stage.add(messageLayer);")
        WriteLine("")
        WriteLine("      var tween = new Kinetic.Tween({")
        WriteLine("        node: wheel,")
        WriteLine("        duration: 4,")
        ' Math.PI * 2 radians is one full turn; the back-ease-out easing overshoots slightly past
        ' the target and settles back within the 4 seconds.
        WriteLine("        rotation: Math.PI * 2,")
        WriteLine("        easing: Kinetic.Easings.BackEaseOut,")
        WriteLine("        onFinish: function() {")
        WriteLine("          writeMessage(messageLayer, 'tween finished!');")
        WriteLine("        }")
        WriteLine("      });")
        WriteLine("      ")
        ' The tween starts one second after the script runs; onFinish then writes the message.
        WriteLine("      setTimeout(function() {")
        WriteLine("        tween.play();")
        WriteLine("      }, 1000);")
        WriteLine("")
        WriteLine("    </script>")
    End Sub


    ''' <summary>
    ''' Writes a three.js scene with a blue wireframe cube spinning about its vertical axis at a
    ''' fixed rate, redrawn on every animation frame.
    ''' </summary>
    Public Sub ContainerWireframe()
        WriteLine("<div id='container'></div>")
        WriteLine("    <script src='http://www.html5canvastutorials.com/libraries/three.min.js'></script>")
        WriteLine("    <script defer='defer'>")
        WriteLine("      // revolutions per second")
        WriteLine("      var angularSpeed = 0.2;")
        WriteLine("      var lastTime = 0;")
        WriteLine(" ")
        WriteLine("      // this function is executed on each animation frame")
        ' animate is declared first but only called at the end, after renderer, camera, scene and
        ' cube exist; calling it earlier would reach those variables before they are assigned.
        WriteLine("      function animate(){")
        WriteLine("        // update")
        WriteLine("        var time = (new Date()).getTime();")
        WriteLine("        var timeDiff = time - lastTime;")
        ' The rotation step scales with the time since the last frame, so the speed does not
        ' depend on frame rate: a 16 ms frame at 0.2 revolutions per second turns 0.2 * 16 * 2π /
        ' 1000 ≈ 0.020 radians.
        WriteLine("        var angleChange = angularSpeed * timeDiff * 2 * Math.PI / 1000;")
        WriteLine("        cube.rotation.y += angleChange;")
        WriteLine("        lastTime = time;")
        WriteLine(" ")
        WriteLine("        // render")
        WriteLine("        renderer.render(scene, camera);")
        WriteLine(" ")
        WriteLine("        // request new frame")
        WriteLine("        requestAnimationFrame(function(){")
        WriteLine("            animate();")
        WriteLine("        });")
        WriteLine("      }")
        WriteLine(" ")
        WriteLine("      // renderer")
        WriteLine("      var renderer = new THREE.WebGLRenderer();")
        WriteLine("      renderer.setSize(window.innerWidth, window.innerHeight);")
        ' The renderer's canvas is appended to the body and sized to the window, so the
        ' 'container' div written above stays empty.
        WriteLine("      document.body.appendChild(renderer.domElement);")
        WriteLine(" ")
        WriteLine("      // camera")
        ' A 45 degree field of view with the window's aspect ratio; the camera at z=500 keeps the
        ' 200-unit cube at the origin well inside the 1 to 1000 depth range.
        WriteLine("      var camera = new THREE.PerspectiveCamera(45, window.innerWidth / window.innerHeight, 1, 1000);")
        WriteLine("      camera.position.z = 500;")
        WriteLine(" ")
        WriteLine("      // scene")
        WriteLine("      var scene = new THREE.Scene();")
        WriteLine("                ")
        WriteLine("      // cube")
        WriteLine("      var cube = new THREE.Mesh(new THREE.CubeGeometry(200, 200, 200), new THREE.MeshBasicMaterial({")
        WriteLine("        wireframe: true,")
        WriteLine("        color: 'blue'")
        WriteLine("      }));")
        ' A fixed tilt of 0.1π (18 degrees) about x lets the top face show while the y rotation
        ' spins the cube.
        WriteLine("      cube.rotation.x = Math.PI * 0.1;")
        WriteLine("      scene.add(cube);")
        WriteLine(" ")
        WriteLine("      // start animation")
        WriteLine("      animate();")
        WriteLine("    </script>")
    End Sub

    Public Sub ContainerOscillating()

    End Sub


    ''' <summary>
    ''' Returns the smallest whole number not below InNr. Round first goes to the nearest integer,
    ''' and if that fell below the input, one is added. So 2.3 rounds to 2 and becomes 3, 2.7 rounds
    ''' to 3 and stays 3, -2.7 rounds to -3 and becomes -2, and 4.0 stays 4.
    ''' </summary>
    Public Shared Function RoundUp(ByVal InNr As Double) As Double
        Dim _tmpNr As Double
        ' The untouched input is kept because InNr is overwritten by the rounded value; InNr is
        ' ByVal, so the caller's variable is not changed.
        _tmpNr = InNr
        ' Round with no mode rounds halves to the even neighbour, so 2.5 gives 2 and then 3
        ' through the check below; either way a .5 input ends up rounded up.
        InNr = Round(InNr, 0)
        If (_tmpNr > InNr) Then
            InNr = InNr + 1
        End If
        Return InNr
    End Function

    ''' <summary>
    ''' Seeds the result with the first element and compares each later one, so {3, 7, 5} gives 7. A
    ''' one-element array skips the loop and returns that element; an empty array throws at
    ''' values(0).
    ''' </summary>
    Public Shared Function Max(ByVal values As Double()) As Double
        Dim m As Double = values(0)

        Dim i As Integer
        ' The loop runs i from 0 to UBound-1 and reads values(i + 1), so it covers indices 1
        ' through UBound exactly once.
        For i = 0 To UBound(values) - 1
            If values(i + 1) > m Then
                m = values(i + 1)
            End If
        Next

        Return m
    End Function

    ''' <summary>
    ''' Mirror of Max with the comparison reversed, so {3, 7, 5} gives 3. A NaN in the first slot is
    ''' kept, since every comparison with NaN is false.
    ''' </summary>
    Public Shared Function Min(ByVal values As Double()) As Double
        Dim m As Double = values(0)

        Dim i As Integer
        For i = 0 To UBound(values) - 1
            If values(i + 1) < m Then
                m = values(i + 1)
            End If
        Next

        Return m
    End Function

    ''' <summary>
    ''' Treats Coords as pairs x0, y0, x1, y1 and returns the largest |y|. Loc receives the x of the
    ''' first pair that reaches that maximum, and Loc2 the x of the last pair whose |y| is at least
    ''' the running maximum. When the peak spans several points, Loc therefore ends up halfway
    ''' between the first and last of them. The list must have an even count, since the last pass
    ''' reads Coords(i + 1).
    ''' </summary>
    Public Shared Function MaxYwithXAbs(ByVal Coords As List(Of Double), ByRef Loc As Double, ByRef Loc2 As Double) As Double
        Try

            Dim _maxY As Double = 0
            Dim i As Integer = 0

            Loc = Coords(0)
            _maxY = Math.Abs(Coords(1))
            For i = 2 To (Coords.Count - 1) Step 2
                ' Both values are rounded to 10 decimals before comparing, so y values that differ
                ' only in floating-point noise are treated as equal and extend the peak rather
                ' than restart it.
                If (Math.Round(Math.Abs(Coords(i + 1)), 10) > Math.Round(_maxY, 10)) Then
                    _maxY = Math.Abs(Coords(i + 1))
                    Loc = Coords(i)
                End If
                ' This check runs after the update above, so a new maximum also sets Loc2 to its
                ' own x, and a later equal value moves Loc2 further along. Tracing [0,1, 2,-5,
                ' 4,3, 6,5] with Loc2 = 0 gives max 5, Loc = 2 and Loc2 = 6, so the final Loc is
                ' 4.
                If (Math.Round(Math.Abs(Coords(i + 1)), 10) >= Math.Round(_maxY, 10)) Then
                    Loc2 = Coords(i)
                End If
            Next
            ' Loc2 is written only inside the loop, so when no later pair reaches the maximum it
            ' keeps whatever the caller passed; the midpoint is taken only when Loc2 is nonzero.
            If (Loc2 <> 0) Then
                Loc = (Loc + Loc2) / 2
            End If
            Return _maxY

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same search as MaxYwithXAbs on a list, but the returned y keeps its sign and the comparisons
    ''' are not rounded. For example, [0,2, 1,-4, 2,3] returns -4 with Loc = 1 (Loc2 is also 1),
    ''' since 4 beats 2 and 3 does not beat 4.
    ''' </summary>
    Public Shared Function MaxYwithX(ByVal Coords As List(Of Double), ByRef Loc As Double, ByRef Loc2 As Double) As Double

        Try
            Dim _maxY As Double = 0
            Dim i As Integer = 0
            Loc = Coords(0)
            _maxY = Coords(1)
            For i = 2 To (Coords.Count - 1) Step 2
                If (Math.Abs(Coords(i + 1)) > Math.Abs(_maxY)) Then
                    _maxY = Coords(i + 1)
                    Loc = Coords(i)
                End If
                If (Math.Abs(Coords(i + 1)) >= Math.Abs(_maxY)) Then
                    Loc2 = Coords(i)
                End If
            Next
            If (Loc2 <> 0) Then
                Loc = (Loc + Loc2) / 2
            End If
            Return _maxY
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the largest x (IsX True) or the largest y (IsX False) from a flat x, y array,
    ''' seeding from the first pair and comparing the matching slot of each later pair; [1,5, 4,2,
    ''' 3,9] gives 4 for x and 9 for y.
    ''' </summary>
    Public Shared Function MaxOrdinate(ByVal Coords As Double(), ByVal IsX As Boolean) As Double

        Dim _maxY As Double
        If (IsX = True) Then
            _maxY = Coords(0)
        Else
            _maxY = Coords(1)
        End If

        Dim i As Integer
        ' With an even-length array, the last pass has i + 3 equal to UBound, so each later pair
        ' is visited once; an odd length makes the y branch read past the end.
        For i = 0 To UBound(Coords) - 2 Step 2
            If (IsX = True) Then
                If (Coords(i + 2) > _maxY) Then _maxY = Coords(i + 2)
            Else
                If (Coords(i + 3) > _maxY) Then _maxY = Coords(i + 3)
            End If
        Next
        Return _maxY
    End Function

    ''' <summary>
    ''' List version of the array overload above: Count - 3 is the same bound as UBound - 2, so it
    ''' visits the same pairs. It is Private, so only code inside RCDesign can call it.
    ''' </summary>
    Private Shared Function MaxOrdinate(ByVal Coords As List(Of Double), ByVal IsX As Boolean) As Double


        Try


            Dim _maxY As Double = 0
            If (IsX = True) Then
                _maxY = Coords(0)
            Else
                _maxY = Coords(1)
            End If


            Dim i As Integer
            For i = 0 To Coords.Count - 3 Step 2
                If (IsX = True) Then
                    If (Coords(i + 2) > _maxY) Then
                        _maxY = Coords(i + 2)
                    End If
                Else
                    If (Coords(i + 3) > _maxY) Then
                        _maxY = Coords(i + 3)
                    End If
                End If
            Next
            Return _maxY

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Mirror of MaxOrdinate that keeps the smallest value instead; [1,5, 4,2, 3,9] gives 1 for x
    ''' and 2 for y.
    ''' </summary>
    Public Shared Function MinOrdinate(ByVal Coords As Double(), ByVal IsX As Boolean) As Double

        Dim _maxY As Double
        If (IsX = True) Then
            _maxY = Coords(0)
        Else
            _maxY = Coords(1)
        End If

        Dim i As Integer
        For i = 0 To UBound(Coords) - 2 Step 2
            If (IsX = True) Then
                If (Coords(i + 2) < _maxY) Then _maxY = Coords(i + 2)
            Else
                If (Coords(i + 3) < _maxY) Then _maxY = Coords(i + 3)
            End If
        Next
        Return _maxY
    End Function

    ''' <summary>
    ''' List counterpart of the array MinOrdinate, with the same pair walk and the same even-count
    ''' requirement; it is Private like its MaxOrdinate twin.
    ''' </summary>
    Private Shared Function MinOrdinate(ByVal Coords As List(Of Double), ByVal IsX As Boolean) As Double

        Try

            Dim _maxY As Double = 0
            If (IsX = True) Then
                _maxY = Coords(0)
            Else
                _maxY = Coords(1)
            End If

            Dim i As Integer
            For i = 0 To Coords.Count - 3 Step 2
                If (IsX = True) Then
                    If (Coords(i + 2) < _maxY) Then
                        _maxY = Coords(i + 2)
                    End If
                Else
                    If (Coords(i + 3) < _maxY) Then
                        _maxY = Coords(i + 3)
                    End If
                End If
            Next

            Return _maxY
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Array search for the y of greatest magnitude, returned with its sign; Loc gets the x of the
    ''' first pair that reaches it. nextLoc is ByVal, so the last tying x it collects stays local
    ''' and only feeds the midpoint below; the caller's argument just sets its starting value.
    ''' </summary>
    Public Shared Function MaxYwithX(ByVal Coords As Double(), ByRef Loc As Double, ByVal nextLoc As Double) As Double

        Dim _maxY As Double

        Loc = Coords(0)
        _maxY = Coords(1)
        Dim i As Integer
        For i = 2 To UBound(Coords) Step 2
            ' Magnitudes are rounded to 10 decimals before comparing, so near-equal peaks count as
            ' ties. The loop runs to UBound, so with an even length the last i is UBound - 1 and
            ' Coords(i + 1) is the final y.
            If (Math.Round(Math.Abs(Coords(i + 1)), 10) > Math.Round(Math.Abs(_maxY), 10)) Then
                _maxY = Coords(i + 1)
                Loc = Coords(i)
            End If
            If (Math.Round(Math.Abs(Coords(i + 1)), 10) >= Math.Round(Math.Abs(_maxY), 10)) Then
                nextLoc = Coords(i)
            End If
        Next
        ' Rounding to 2 decimals means a nextLoc below 0.005 in magnitude is treated as zero, and
        ' no midpoint is taken.
        If (Math.Round(nextLoc, 2) <> 0) Then
            Loc = (Loc + nextLoc) / 2
        End If
        Return _maxY
    End Function

    ''' <summary>
    ''' Array version of MaxYwithXAbs: returns the largest |y|, with Loc set to the midpoint of the
    ''' first and last x at that peak. Unlike the list version, Loc2 is tested after rounding to 2
    ''' decimals, so a last x within 0.005 of zero leaves Loc at the first peak's x.
    ''' </summary>
    Public Shared Function MaxYwithXAbs(ByVal Coords As Double(), ByRef Loc As Double, ByRef Loc2 As Double) As Double
        Dim _maxY As Double
        Loc = Coords(0)
        _maxY = Math.Abs(Coords(1))
        Dim i As Integer
        For i = 2 To UBound(Coords) Step 2
            If (Math.Round(Math.Abs(Coords(i + 1)), 10) > Math.Round(_maxY, 10)) Then
                _maxY = Math.Abs(Coords(i + 1))
                Loc = Coords(i)
            End If
            If (Math.Round(Math.Abs(Coords(i + 1)), 10) >= Math.Round(_maxY, 10)) Then
                Loc2 = Coords(i)
            End If
        Next
        If (Math.Round(Loc2, 2) <> 0) Then
            Loc = (Loc + Loc2) / 2
        End If
        Return _maxY
    End Function
End Class
