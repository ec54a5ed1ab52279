<h2>Area of interest</h2>
<p><img src="@@SceneImgPath@@" alt="Map of the area of interest"></p>
